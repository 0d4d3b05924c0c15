/*
 * Turns an HTML fragment into plain text with one line per table row and shows it read-only in a
 * fixed dialog.
 */
using System;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Shows the errors found in log files, handed over as a small HTML table (one row per line).
    /// </summary>
    public class frmErrorViewer : Form
    {
        private TextBox txtErrors;
        private Button btnClose;

        private void InitializeComponent()
        {
            this.txtErrors = new System.Windows.Forms.TextBox();
            this.btnClose = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // txtErrors
            // 
            this.txtErrors.Location = new System.Drawing.Point(12, 12);
            this.txtErrors.Multiline = true;
            this.txtErrors.ReadOnly = true;
            this.txtErrors.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtErrors.Size = new System.Drawing.Size(560, 300);
            this.txtErrors.WordWrap = false;
            // 
            // btnClose
            // 
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Location = new System.Drawing.Point(497, 322);
            this.btnClose.Size = new System.Drawing.Size(75, 26);
            this.btnClose.Text = "Close";
            // 
            // frmErrorViewer
            // 
            this.AcceptButton = this.btnClose;
            this.CancelButton = this.btnClose;
            this.ClientSize = new System.Drawing.Size(584, 360);
            this.Controls.Add(this.txtErrors);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmErrorViewer";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Log File Errors";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public frmErrorViewer(string html)
        {
            InitializeComponent();
            // Shown as plain text: the markup is dropped and each table row starts a line.
            string text = Regex.Replace(html, @"\s*<tr[^>]*>\s*", "\r\n");
            // Removes every tag and any bare newline not preceded by a carriage return, so only
            // the row breaks inserted above survive.
            text = Regex.Replace(text, @"<[^>]+>|\n(?<!\r\n)", "");
            // Collapses the empty lines left by adjacent rows.
            text = Regex.Replace(text, @"(\r\n)+", "\r\n");
            txtErrors.Text = System.Net.WebUtility.HtmlDecode(text).Trim();
            txtErrors.Select(0, 0);
        }
    }
}

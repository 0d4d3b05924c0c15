/*
 * Shows a modal prompt for a session name and returns the name trimmed, or null on cancel. OK
 * starts disabled, and the text-change handler enables it only while the trimmed text is
 * non-empty.
 */
using System;
using System.Windows.Forms;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Asks for the name a session is saved under.
    /// </summary>
    public class dlgSaveSession : Form
    {
        private Label label1;
        private TextBox txtSessionName;
        private Button btnOK;
        private Button btnCancel;

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.txtSessionName = new System.Windows.Forms.TextBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(12, 12);
            this.label1.Size = new System.Drawing.Size(300, 16);
            this.label1.Text = "Session name:";
            // 
            // txtSessionName
            // 
            this.txtSessionName.Location = new System.Drawing.Point(12, 32);
            this.txtSessionName.Size = new System.Drawing.Size(300, 20);
            this.txtSessionName.TextChanged += new System.EventHandler(this.txtSessionName_TextChanged);
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Enabled = false;
            this.btnOK.Location = new System.Drawing.Point(156, 64);
            this.btnOK.Size = new System.Drawing.Size(75, 26);
            this.btnOK.Text = "OK";
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(237, 64);
            this.btnCancel.Size = new System.Drawing.Size(75, 26);
            this.btnCancel.Text = "Cancel";
            // 
            // dlgSaveSession
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(324, 102);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtSessionName);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "dlgSaveSession";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Save Session";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private dlgSaveSession()
        {
            InitializeComponent();
        }

        private void txtSessionName_TextChanged(object sender, EventArgs e)
        {
            // A session is saved and recalled by its name, so it must have one.
            btnOK.Enabled = txtSessionName.Text.Trim().Length > 0;
        }

        /// <summary>
        /// Returns the name entered, or null when the dialog is cancelled.
        /// </summary>
        public static new string ShowDialog(IWin32Window owner)
        {
            using (dlgSaveSession dlg = new dlgSaveSession())
            {
                // The cast calls Form's instance ShowDialog, which the static method of the same
                // name hides.
                if (((Form)dlg).ShowDialog(owner) == DialogResult.OK)
                {
                    // The name is read before the dialog is disposed.
                    return dlg.txtSessionName.Text.Trim();
                }
            }
            return null;
        }
    }
}

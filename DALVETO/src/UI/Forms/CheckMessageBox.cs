/*
 * Shows a modal dialog with an icon, a wrapped message, a check box and a row of buttons built
 * from a MessageBoxButtons value, and returns the pressed button as a DialogResult. The static
 * Show method is the entry point: it reads the registry first and builds the dialog only when no
 * readable answer is stored there. When the check box is ticked, it writes the answer back under
 * the button's enum name.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.Win32;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// A message box with a "don't show this again" check box. A checked box stores the answer in
    /// the registry (HKCU), and the box is then no longer shown: the stored answer is returned.
    /// </summary>
    public class CheckMessageBox : Form
    {
        private PictureBox picIcon;
        private Label lblMessage;
        private CheckBox cbDontShowAgain;
        private FlowLayoutPanel pnlButtons;

        private void InitializeComponent()
        {
            this.picIcon = new System.Windows.Forms.PictureBox();
            this.lblMessage = new System.Windows.Forms.Label();
            this.cbDontShowAgain = new System.Windows.Forms.CheckBox();
            this.pnlButtons = new System.Windows.Forms.FlowLayoutPanel();
            this.SuspendLayout();
            // 
            // picIcon
            // 
            this.picIcon.Location = new System.Drawing.Point(12, 12);
            this.picIcon.Size = new System.Drawing.Size(32, 32);
            // 
            // lblMessage
            // 
            this.lblMessage.AutoSize = true;
            this.lblMessage.Location = new System.Drawing.Point(56, 12);
            this.lblMessage.MaximumSize = new System.Drawing.Size(360, 0);
            this.lblMessage.MinimumSize = new System.Drawing.Size(0, 32);
            // 
            // cbDontShowAgain
            // 
            this.cbDontShowAgain.AutoSize = true;
            this.cbDontShowAgain.Location = new System.Drawing.Point(56, 56);
            // 
            // pnlButtons
            // 
            this.pnlButtons.AutoSize = true;
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.pnlButtons.Padding = new System.Windows.Forms.Padding(6);
            // 
            // CheckMessageBox
            // 
            this.ClientSize = new System.Drawing.Size(440, 120);
            this.Controls.Add(this.picIcon);
            this.Controls.Add(this.lblMessage);
            this.Controls.Add(this.cbDontShowAgain);
            this.Controls.Add(this.pnlButtons);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CheckMessageBox";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private CheckMessageBox(string checkText, string message, string title, MessageBoxButtons buttons,
            MessageBoxIcon icon, DialogResult defaultResult)
        {
            // InitializeComponent must run first, because the title, texts and image go onto
            // controls it creates, and the final size is measured from their bounds.
            InitializeComponent();
            this.Text = title;
            lblMessage.Text = message;
            cbDontShowAgain.Text = checkText;
            picIcon.Image = GetIcon(icon);

            DialogResult[] results;
            switch (buttons)
            {
                case MessageBoxButtons.OKCancel: results = new DialogResult[] { DialogResult.OK, DialogResult.Cancel }; break;
                case MessageBoxButtons.YesNo: results = new DialogResult[] { DialogResult.Yes, DialogResult.No }; break;
                case MessageBoxButtons.YesNoCancel: results = new DialogResult[] { DialogResult.Yes, DialogResult.No, DialogResult.Cancel }; break;
                case MessageBoxButtons.RetryCancel: results = new DialogResult[] { DialogResult.Retry, DialogResult.Cancel }; break;
                case MessageBoxButtons.AbortRetryIgnore: results = new DialogResult[] { DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore }; break;
                // Any value without its own case, MessageBoxButtons.OK included, gets a single OK
                // button.
                default: results = new DialogResult[] { DialogResult.OK }; break;
            }

            // Right to left: the last button is added first.
            for (int i = results.Length - 1; i >= 0; i--)
            {
                Button button = new Button();
                button.DialogResult = results[i];
                button.Text = results[i].ToString();
                pnlButtons.Controls.Add(button);
                // If defaultResult matches none of the buttons, no AcceptButton is set.
                if (results[i] == defaultResult)
                {
                    this.AcceptButton = button;
                }
                // The loop runs backwards, so a later match wins. For YesNoCancel, Cancel is set
                // first and then replaced by No, so Escape answers No. AbortRetryIgnore gets no
                // cancel button, and a lone OK button serves as both accept and cancel.
                if (results[i] == DialogResult.Cancel || results[i] == DialogResult.No || results.Length == 1)
                {
                    this.CancelButton = button;
                }
            }

            // The check box goes 12 pixels below the lower of the icon and the label, whose height
            // grows as its text wraps at 360 pixels. The window then fits the wider of label and
            // check box plus 24 pixels, with the button panel stacked underneath.
            cbDontShowAgain.Top = Math.Max(picIcon.Bottom, lblMessage.Bottom) + 12;
            this.ClientSize = new Size(Math.Max(lblMessage.Right, cbDontShowAgain.Right) + 24,
                cbDontShowAgain.Bottom + 12 + pnlButtons.Height);
        }

        private static Image GetIcon(MessageBoxIcon icon)
        {
            // Information, Warning and Error share values with Asterisk, Exclamation and Hand, so
            // they map here too; None and any other value give no image.
            switch (icon)
            {
                case MessageBoxIcon.Asterisk: return SystemIcons.Information.ToBitmap();
                case MessageBoxIcon.Question: return SystemIcons.Question.ToBitmap();
                case MessageBoxIcon.Exclamation: return SystemIcons.Warning.ToBitmap();
                case MessageBoxIcon.Hand: return SystemIcons.Error.ToBitmap();
            }
            return null;
        }

        /// <summary>
        /// Shows the box unless the answer is stored under HKCU\regKey, valueName; in that case it
        /// returns the stored answer. defaultResult is the button Enter presses.
        /// </summary>
        public static DialogResult Show(string regKey, string valueName, DialogResult defaultResult, string checkText,
            string message, string title, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            // OpenSubKey yields null when the key is absent. A stored value whose text isn't a
            // DialogResult name is ignored, and the box is shown.
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(regKey))
            {
                object stored = (key != null) ? key.GetValue(valueName) : null;
                if (stored != null && Enum.IsDefined(typeof(DialogResult), stored.ToString()))
                {
                    return (DialogResult)Enum.Parse(typeof(DialogResult), stored.ToString());
                }
            }

            using (CheckMessageBox box = new CheckMessageBox(checkText, message, title, buttons, icon, defaultResult))
            {
                // The active form, if there is one, owns the dialog, so CenterParent centres it on
                // that form.
                DialogResult result = box.ShowDialog(Form.ActiveForm);
                // Whichever button closed the dialog, Cancel included, is stored once the box is
                // ticked, and later calls return it without showing anything.
                if (box.cbDontShowAgain.Checked)
                {
                    using (RegistryKey key = Registry.CurrentUser.CreateSubKey(regKey))
                    {
                        key.SetValue(valueName, result.ToString());
                    }
                }
                return result;
            }
        }
    }
}

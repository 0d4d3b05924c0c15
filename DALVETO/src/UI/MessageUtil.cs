using System;
using System.Text;
using System.Windows.Forms;
using System.Resources;

using DALVETO.UI.Forms;

namespace DALVETO.UI
{
    /// <summary>
    /// Utility methods for messages.
    /// </summary>
    public class MessageUtil
    {
        private const string MESSAGE_BOX_PREFERENCES_KEY = @"Software\Example Instruments\DALVETO\MessageBoxes\";

        /// <summary>
        /// Shows a check box, if the don't show again is checked the message box will not be shown but
        /// the result (DialogResult.Ok) the user selected last time will be sent.
        /// </summary>
        public static DialogResult CheckShow(IWin32Window owner, string message, string title)
        {
            // The preference is keyed by the owner's type name plus the title, so the same title
            // under a different form is remembered separately.
            string key = owner.GetType().Name;

            // When suppressed, the stored answer is OK since that is the only button.
            return CheckMessageBox.Show(MESSAGE_BOX_PREFERENCES_KEY + key + " " + title, "DontShowAgain", DialogResult.OK,
                ResourceManager.GetString("DontShowThisAgain.Text"), message, title, 
                MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        /// <summary>
        /// Shows a check box, if the don't show again is checked the message box will not be shown but
        /// the result (DialogResult.Ok or DialogResult.Cancel) the user selected last time will be sent.
        /// </summary>
        public static DialogResult CheckShow(IWin32Window owner, string message, string title,
            MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            string key = owner.GetType().Name;

            DialogResult defaultResult = DialogResult.OK;

            // YesNo boxes default to Yes; every other button set defaults to OK.
            if (buttons == MessageBoxButtons.YesNo)
            {
                defaultResult = DialogResult.Yes;
            }

            return CheckMessageBox.Show(MESSAGE_BOX_PREFERENCES_KEY + key + " " + title, "DontShowAgain", defaultResult,
                ResourceManager.GetString("DontShowThisAgain.Text"), message, title, buttons, icon);
        }

        /// <summary>
        /// Deletes the override set by a 'don't show again' check box confirmation.
        /// </summary>
        public static bool ClearMessageBoxPreferences()
        {
            try
            {
                // Removes every saved "don't show again" choice under this key at once.
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(MESSAGE_BOX_PREFERENCES_KEY);
            }
            catch (Exception ex)
            {
                Logger.LogErr(ex);
                // False tells the caller the choices were not cleared, for example when the key is
                // missing.
                return false;
            }

            return true;
        }
    }
}

/*
 * Shows a modal prompt and returns either a line of text or a number with its units, and returns
 * null when the user cancels. GetNumber puts a new dialog into number mode and sets its units and
 * range before showing it. When the user presses OK, the closing handler reads the text through
 * ParseNumber and keeps the dialog open until the text can be read. GetNumber then returns the
 * parsed pair that the handler stored. GetText skips that check and returns the text as typed.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Asks for one number, optionally followed by its units (e.g. "30 dBm"), or for a line of text.
    /// </summary>
    public class dlgInput : Form
    {
        private Label lblPrompt;
        private TextBox txtInput;
        private Label lblUnits;
        private Button btnOK;
        private Button btnCancel;

        /// <summary>
        /// Only GetNumber sets this; while it is false, any text closes the dialog, including empty
        /// text.
        /// </summary>
        private bool _isNumber;
        private MeasurementUnits _units;
        private double _minimum = double.MinValue;
        private double _maximum = double.MaxValue;
        /// <summary>
        /// Written by the closing handler and read by GetNumber once ShowDialog returns OK.
        /// </summary>
        private ValueUnitsPair _number;

        private void InitializeComponent()
        {
            this.lblPrompt = new System.Windows.Forms.Label();
            this.txtInput = new System.Windows.Forms.TextBox();
            this.lblUnits = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblPrompt
            // 
            this.lblPrompt.Location = new System.Drawing.Point(12, 12);
            this.lblPrompt.Size = new System.Drawing.Size(320, 44);
            // 
            // txtInput
            // 
            this.txtInput.Location = new System.Drawing.Point(12, 60);
            this.txtInput.Size = new System.Drawing.Size(270, 20);
            // 
            // lblUnits
            // 
            this.lblUnits.Location = new System.Drawing.Point(288, 63);
            this.lblUnits.Size = new System.Drawing.Size(44, 16);
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(176, 92);
            this.btnOK.Size = new System.Drawing.Size(75, 26);
            this.btnOK.Text = "OK";
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(257, 92);
            this.btnCancel.Size = new System.Drawing.Size(75, 26);
            this.btnCancel.Text = "Cancel";
            // 
            // dlgInput
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(344, 130);
            this.Controls.Add(this.lblPrompt);
            this.Controls.Add(this.txtInput);
            this.Controls.Add(this.lblUnits);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "dlgInput";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.dlgInput_FormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// InitializeComponent must run first, because it creates the controls that the next lines
        /// fill in.
        /// </summary>
        private dlgInput(string caption, string text, string current)
        {
            InitializeComponent();
            this.Text = caption;
            lblPrompt.Text = text;
            txtInput.Text = current;
        }

        /// <summary>
        /// Asks for a number between minimum and maximum (in the units it is entered in); a number
        /// entered without units is taken in the given units. Returns null on cancel.
        /// </summary>
        public static ValueUnitsPair GetNumber(IWin32Window owner, string caption, string text, MeasurementUnits units,
            double minimum, double maximum, string current)
        {
            using (dlgInput dlg = new dlgInput(caption, text, current))
            {
                // These fields must be set before ShowDialog, because the closing handler reads
                // them.
                dlg._isNumber = true;
                dlg._units = units;
                dlg._minimum = minimum;
                dlg._maximum = maximum;
                dlg.lblUnits.Text = EnumUtils.GetDescription(units);
                // _number is read inside the using block, before the dialog is disposed.
                return (dlg.ShowDialog(owner) == DialogResult.OK) ? dlg._number : null;
            }
        }

        /// <summary>
        /// Asks for a number of any size.
        /// </summary>
        public static ValueUnitsPair GetNumber(IWin32Window owner, string caption, string text, MeasurementUnits units,
            string current)
        {
            // With these bounds the range check passes for every finite value.
            return GetNumber(owner, caption, text, units, double.MinValue, double.MaxValue, current);
        }

        /// <summary>
        /// Asks for a line of text; returns null on cancel.
        /// </summary>
        public static string GetText(IWin32Window owner, string caption, string text)
        {
            using (dlgInput dlg = new dlgInput(caption, text, ""))
            {
                return (dlg.ShowDialog(owner) == DialogResult.OK) ? dlg.txtInput.Text : null;
            }
        }

        private void dlgInput_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Cancel, and any close in text mode, skip parsing entirely.
            if (this.DialogResult != DialogResult.OK || !_isNumber)
            {
                return;
            }

            // A number that can't be read keeps the dialog open.
            _number = ParseNumber(txtInput.Text);
            if (_number == null)
            {
                MessageBox.Show(this, ResourceManager.GetString("InputInvalidFormat.Text"),
                    ResourceManager.GetString("InputInvalidFormat.Caption"),
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Reads "number [units]"; null when the number or units can't be read or the number is out
        /// of range.
        /// </summary>
        private ValueUnitsPair ParseNumber(string input)
        {
            ValueUnitsPair result = new ValueUnitsPair();
            // A null separator splits on any whitespace and drops empty pieces, so "30 dBm" gives
            // two parts and blank input gives none.
            string[] parts = input.Trim().Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
            double value;

            // Three words, or text that neither culture can read as a number, give null. The
            // current culture is tried before Constants.MATH_CULTURE.
            if (parts.Length == 0 || parts.Length > 2 ||
                (!double.TryParse(parts[0], NumberStyles.Float, CultureInfo.CurrentCulture, out value) &&
                 !double.TryParse(parts[0], NumberStyles.Any, Constants.MATH_CULTURE, out value)))
            {
                return null;
            }

            result.Value = value;
            // A bare number such as "30" takes the dialog's units.
            result.Units = _units;
            if (parts.Length > 1)
            {
                try
                {
                    result.Units = (MeasurementUnits)EnumUtils.Parse(typeof(MeasurementUnits), parts[1]);
                }
                catch (ArgumentException)
                {
                    // A unit word that EnumUtils.Parse rejects with ArgumentException makes the
                    // whole input invalid.
                    return null;
                }
            }

            // The raw value is compared as entered, so with a maximum of 50, "40 dBm" passes and
            // "60 dBm" fails.
            if (value < _minimum || value > _maximum)
            {
                return null;
            }

            return result;
        }
    }
}

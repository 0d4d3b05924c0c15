/*
 * Lets the user change an axis's range and scaling mode, either with decimal spinners or with
 * hour/minute/second text boxes chosen by the InputFormat given to the constructor. The
 * constructor records the axis's starting range and mode. Load picks the input panel, copies the
 * current range into it and sets the radio buttons. The two radio handlers keep the pending mode
 * in _axisMode. Update writes that mode and, for manual scaling, a range parsed from the visible
 * inputs; Cancel closes without touching the axis.
 */
using System;
using System.Windows.Forms;
using NationalInstruments.UI;
using DALVETO.UI.CustomControls;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Dialog to allow a user to input a range for an axis.
    /// </summary>
    public partial class dlgEditAxis : Form
    {
        /// <summary>
        /// Input format of axis
        /// </summary>
        public enum InputFormat
        {
            ElapsedTime, /*!< Elapsed Time */
            Real /*!< Floating Point */
        }

        /// <summary>
        /// Chooses both which panel Load brings to the front and which controls Update reads the
        /// range from.
        /// </summary>
        private InputFormat _inputFormat;
        private Axis _axis;
        /// <summary>
        /// Pending mode, set only by the two radio handlers and written to the axis only when
        /// Update is clicked.
        /// </summary>
        private AxisMode _axisMode;
        /// <summary>
        /// Put back on the axis when building the new range throws, so a failed Update does not
        /// leave the axis Fixed with its old range.
        /// </summary>
        private AxisMode _orginalAxisMode;
        private double _originalMin;
        private double _originalMax;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="axis">Axis to change</param>
        /// <param name="format">Input format</param>
        public dlgEditAxis(ref Axis axis, InputFormat format)
        {
            InitializeComponent();
            // The dialog changes the caller's Axis object in place; nothing is written to it
            // before Update, so Cancel leaves it as it was.
            _axis = axis;
            _inputFormat = format;
            _originalMin = _axis.Range.Minimum;
            _originalMax = _axis.Range.Maximum;
            _orginalAxisMode = _axis.Mode;
            this.Text = ResourceManager.GetString("EditAxis.Text") + " " + _axis.Caption;
        }

        #region Form Events

        /// <summary>
        /// Auto scale axis checked
        /// </summary>
        private void rdoAutoScale_CheckedChanged(object sender, EventArgs e)
        {
            // Each radio handler sets the enabled state without looking at Checked, so whichever
            // handler runs last decides it; Load calls the matching handler directly to settle
            // this.
            nudMinimum.Enabled = false;
            nudMaximum.Enabled = false;
            pnlMinTime.Enabled = false;
            pnlMaxTime.Enabled = false;

            // This also runs when the button is being unchecked, so Checked false gives Fixed.
            _axisMode = (rdoAutoScale.Checked) ? AxisMode.AutoScaleLoose : AxisMode.Fixed;
        }

        /// <summary>
        /// Manual scale axis checked
        /// </summary>
        private void rdoManual_CheckedChanged(object sender, EventArgs e)
        {
            nudMinimum.Enabled = true;
            nudMaximum.Enabled = true;
            pnlMinTime.Enabled = true;
            pnlMaxTime.Enabled = true;

            _axisMode = (rdoManual.Checked) ? AxisMode.Fixed : AxisMode.AutoScaleLoose;
        }

        /// <summary>
        /// Update axis settings
        /// </summary>
        private void btnUpdate_Click(object sender, EventArgs e)
        {
            // The mode is written before the range is built; the catch below undoes it if building
            // the range fails.
            _axis.Mode = _axisMode;

            if (_axisMode == AxisMode.Fixed)
            {
                try
                {
                    switch (_inputFormat)
                    {
                        case InputFormat.Real:
                            _axis.Range = new Range(Convert.ToDouble(nudMinimum.Value), Convert.ToDouble(nudMaximum.Value));
                            break;
                        case InputFormat.ElapsedTime:
                            // The three boxes are joined with colons, so "1", "30" and "0" give
                            // "1:30:0", which is then passed to the hours conversion.
                            string minValue = string.Format("{0}:{1}:{2}", txtMinHours.Text, txtMinMinutes.Text, txtMinSeconds.Text);
                            string maxValue = string.Format("{0}:{1}:{2}", txtMaxHours.Text, txtMaxMinutes.Text, txtMaxSeconds.Text);
                            _axis.Range = new Range(ElapsedTimeFormatString.ElapseTimeStringToHours(minValue), 
                                ElapsedTimeFormatString.ElapseTimeStringToHours(maxValue));
                            break;
                    }
                }
                catch (Exception ex)
                {
                    // Any exception from parsing or from building the range lands here; the dialog
                    // stays open and the range assignment never completed.
                    MessageBox.Show(this, ex.Message, ResourceManager.GetString("AxisRangeInvalid.Caption"), 
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _axis.Mode = _orginalAxisMode;
                    return;
                }
            }

            // Reached after a successful range update, or at once for auto scaling, which keeps
            // the axis's existing range.
            DialogResult = DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Cancel changes to axis
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Form is loaded
        /// </summary>
        private void dlgEditAxis_Load(object sender, EventArgs e)
        {
            switch (_inputFormat)
            { 
                case InputFormat.Real:
                    pnlDecimalFormat.BringToFront();
                    // Setting Value outside the spinner's Minimum..Maximum throws
                    // ArgumentOutOfRangeException, so an out-of-range bound is skipped and the
                    // spinner keeps its designer default.
                    if (_axis.Range.Minimum >= Convert.ToDouble(nudMinimum.Minimum) && 
                        _axis.Range.Minimum <= Convert.ToDouble(nudMinimum.Maximum))
                    {
                        nudMinimum.Value = Convert.ToDecimal(_axis.Range.Minimum);
                    }
                    if (_axis.Range.Maximum >= Convert.ToDouble(nudMaximum.Minimum) &&
                        _axis.Range.Maximum <= Convert.ToDouble(nudMaximum.Maximum))
                    {
                        nudMaximum.Value = Convert.ToDecimal(_axis.Range.Maximum);
                    }
                    break;
                case InputFormat.ElapsedTime:
                    pnlElapsedTimeFormat.BringToFront();
                    string minString = ElapsedTimeFormatString.HoursToElapsedTimeString(_axis.Range.Minimum);
                    string maxString = ElapsedTimeFormatString.HoursToElapsedTimeString(_axis.Range.Maximum);
                    string[] temp = null;
                    
                    // Three parts fill hours, minutes and seconds; two parts fill only minutes and
                    // seconds and leave the hours box unchanged; any other count fills nothing.
                    temp = minString.Split(':');
                    switch (temp.Length)
                    {
                        case 3:
                            txtMinHours.Text = temp[0];
                            txtMinMinutes.Text = temp[1];
                            txtMinSeconds.Text = temp[2];
                            break;
                        case 2:
                            txtMinMinutes.Text = temp[0];
                            txtMinSeconds.Text = temp[1];
                            break;
                    }

                    temp = maxString.Split(':');
                    switch (temp.Length)
                    {
                        case 3:
                            txtMaxHours.Text = temp[0];
                            txtMaxMinutes.Text = temp[1];
                            txtMaxSeconds.Text = temp[2];
                            break;
                        case 2:
                            txtMaxMinutes.Text = temp[0];
                            txtMaxSeconds.Text = temp[1];
                            break;
                    }

                    break;
            }

            // Any mode other than Fixed is shown as auto scaling, and pressing Update then stores
            // AutoScaleLoose.
            rdoManual.Checked = (_axis.Mode == AxisMode.Fixed);
            // If Checked ends up false it was already false, so no CheckedChanged event fires and
            // _axisMode would keep its default; the direct call sets it, along with the enabled
            // state.
            if (rdoManual.Checked)
            {
                this.rdoManual_CheckedChanged(null, System.EventArgs.Empty);
            }
            else
            {
                this.rdoAutoScale_CheckedChanged(null, EventArgs.Empty);
            }
        }

        #endregion
    }
}

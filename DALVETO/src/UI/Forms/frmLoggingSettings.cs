/*
 * Loads the logging properties of one session configuration into the dialog's controls and, when
 * OK is pressed, validates the input and writes it back. Load fills the measurement list from the
 * sensor's capabilities, then reads the enabled flag, the sampling interval, the trigger
 * measurement, value and event from the configuration, and the log format from application
 * settings. The sampling interval is stored in milliseconds but shown as a count plus a unit:
 * PopulateSamplingInterval splits it and GetSamplingInterval rebuilds it. btnOK_Click runs both
 * validators before it writes anything, so a rejected entry leaves the configuration and settings
 * unchanged.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Session;
using DALVETO.Sensor.Math;
using Timer = System.Threading.Timer;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Dialog for setting up the logging properties for a given session using the default Logger Plug-In
    /// </summary>
	public partial class frmLoggingSettings : Form
	{
        /// <summary>
        /// Constructor for the Logging Properties dialog box.  
        /// </summary>
        /// <param name="config">The configuration of the session to be modified in this dialog</param>
        public frmLoggingSettings(ref SessionConfiguration config)
        {
            InitializeComponent();
            // Kept in the field declared in the designer part; Load reads it and btnOK_Click
            // writes to it through SetProperty.
            _sessionConfig = config;
        }

        /// <summary>
        /// Called when the Logging Properties dialog box starts
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
		private void frmLoggingSettings_Load(object sender, System.EventArgs e) {
            // Any exception here is logged and reported with a single message; controls set before
            // the failing step keep their new values, and later ones keep their designer defaults.
            try {
                SensorCapabilities sensorCapabilities = SensorDatabase.GetSensorCapabilities(_sessionConfig.SensorType);

                foreach (Measurement measurement in sensorCapabilities.Measurements) {
                    // Items are wrapped in EnumWrapper because btnOK_Click and ValidateMonitor
                    // cast SelectedItem back to EnumWrapper and read its Value.
                    cbMeasurements.Items.Add(new EnumWrapper(measurement));
                }
                if (cbMeasurements.Items.Count > 0) {
                    // Setting the index raises cbMeasurements_SelectedIndexChanged, so focus is
                    // also sent to the trigger value box.
                    cbMeasurements.SelectedIndex = 0;
                }

                // Boolean.Parse ignores case, so it reads back the lowercase "true"/"false" that
                // btnOK_Click stores; any other text throws into the catch below.
                cbEnableLogging.Checked = Boolean.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEnabled));

                PopulateSamplingInterval();

                // The format comes from application settings, not the session; if the stored name
                // matches none of the three, no format button is checked and OK then leaves the
                // setting as it was.
                rdoXML.Checked = Properties.Settings.Default.LoggingFormat.Equals(SessionLogFormat.XML.ToString());
                rdoCSV.Checked = Properties.Settings.Default.LoggingFormat.Equals( SessionLogFormat.CSV.ToString());
                rdoPDF.Checked = Properties.Settings.Default.LoggingFormat.Equals(SessionLogFormat.PDF.ToString());

                // The stored measurement name is parsed to a Measurement and turned into its long
                // description; this selects an item only if an item's displayed text equals that
                // description.
                cbMeasurements.Text = EnumUtils.GetLongDescription((Enum)EnumUtils.Parse(typeof(Measurement), _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingTriggerMeasurement)));
                txtTriggerValue.Text = _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingTriggerValue);

                // Each event button compares the stored event string with one enum name, so at
                // most one of the five ends up checked.
                rdoSampleTime.Checked = _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEvent).Equals(SessionLogEvent.SampleTime.ToString());
                rdoSampleTimeBelowLimit.Checked = _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEvent).Equals(SessionLogEvent.SampleTimeTiggerBelowLimit.ToString());
                rdoSampleTimeAboveLimit.Checked = _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEvent).Equals(SessionLogEvent.SampleTimeTriggerAboveLimit.ToString());
                rdoFirstAndLastBelowLimit.Checked = _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEvent).Equals(SessionLogEvent.FirstAndLastTriggerBelowLimit.ToString());
                rdoFirstAndLastAboveLimit.Checked = _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEvent).Equals(SessionLogEvent.FirstAndLastTriggerAboveLimit.ToString());
            } catch (Exception ex) {
                Logger.LogErr(ex);
                MessageBox.Show(this, ResourceManager.GetString("ErrorLoadingLoggingSettings.Text"), this.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
		}

        /// <summary>
        /// Called when the Logger Plug-In's measurement selection changes - sets the cursor focus to the measurement threshold
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbMeasurements_SelectedIndexChanged(object sender, EventArgs e)
        {
            txtTriggerValue.Focus();
        }

        /// <summary>
        /// Called when the Cancel button on the Logger Plug-in Properties dialog is pressed
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
		private void btnCancel_Click(object sender, System.EventArgs e) {
			// btnCancel is also the form's CancelButton with DialogResult Cancel; closing here
			// writes nothing to the configuration.
			this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Close();
            
		}

        /// <summary>
        /// Called when the OK button on the Logger Plug-In Properties dialog box is pressed 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
		private void btnOK_Click(object sender, System.EventArgs e) {
            // Both checks run before any write, so returning here keeps the dialog open with the
            // configuration untouched.
            if (!ValidateSamplingInterval()) {
                return;
			}
	        if (!ValidateMonitor()) {
                return;
			}

            // Captured before the format setting is overwritten so the old and new values can be
            // compared below.
            bool wasLoggingEnabled = Boolean.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEnabled));
            string curFormat = Properties.Settings.Default.LoggingFormat;
            if (rdoXML.Checked) {
                Properties.Settings.Default.LoggingFormat = SessionLogFormat.XML.ToString();
            } else if (rdoCSV.Checked) {
                Properties.Settings.Default.LoggingFormat = SessionLogFormat.CSV.ToString();
            } else if (rdoPDF.Checked) {
                Properties.Settings.Default.LoggingFormat = SessionLogFormat.PDF.ToString();
            }
            // Example: logging was on and stays checked, and the format goes from XML to CSV, so
            // the restart notice appears; saving still continues afterwards.
            if (wasLoggingEnabled && cbEnableLogging.Checked && curFormat != Properties.Settings.Default.LoggingFormat) {
                MessageBox.Show(this, ResourceManager.GetString("LoggingUpdatedRestartRequired.Text"), ResourceManager.GetString("LoggingUpdated.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            
            int newInterval = GetSamplingInterval();

            _sessionConfig.SetProperty(SessionPropertyName.LoggingFormat, Properties.Settings.Default.LoggingFormat);

            _sessionConfig.SetProperty(SessionPropertyName.LoggingSamplingInterval, newInterval.ToString());

            // The enum value's name is stored, which Load parses back with EnumUtils.Parse.
            _sessionConfig.SetProperty(SessionPropertyName.LoggingTriggerMeasurement, ((EnumWrapper)cbMeasurements.SelectedItem).Value.ToString());
            _sessionConfig.SetProperty(SessionPropertyName.LoggingTriggerValue, txtTriggerValue.Text);

            // If no event button is checked, LoggingEvent keeps its previous value.
            if (this.rdoSampleTime.Checked) {
                _sessionConfig.SetProperty(SessionPropertyName.LoggingEvent, SessionLogEvent.SampleTime);
            } else if (this.rdoSampleTimeBelowLimit.Checked) {
                _sessionConfig.SetProperty(SessionPropertyName.LoggingEvent, SessionLogEvent.SampleTimeTiggerBelowLimit);
            } else if (this.rdoSampleTimeAboveLimit.Checked) {
                _sessionConfig.SetProperty(SessionPropertyName.LoggingEvent, SessionLogEvent.SampleTimeTriggerAboveLimit);
            } else if (this.rdoFirstAndLastBelowLimit.Checked) {
                _sessionConfig.SetProperty(SessionPropertyName.LoggingEvent, SessionLogEvent.FirstAndLastTriggerBelowLimit);
            } else if (this.rdoFirstAndLastAboveLimit.Checked) {
                _sessionConfig.SetProperty(SessionPropertyName.LoggingEvent, SessionLogEvent.FirstAndLastTriggerAboveLimit);
            }

            // The enabled flag is written only when it changed, as lowercase text that
            // Boolean.Parse in Load accepts.
            if (wasLoggingEnabled != cbEnableLogging.Checked) {
                _sessionConfig.SetProperty(SessionPropertyName.LoggingEnabled, cbEnableLogging.Checked.ToString().ToLower());
            }
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.Close();
		}

        /// <summary>
        /// Called when the cursor focus leaves the trigger measuremnt text box - validates the measurement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
		private void txtTriggerValue_Leave(object sender, System.EventArgs e)
		{
			// The result is ignored; an invalid value only shows the message and does not keep
			// focus in the box.
			this.ValidateMonitor();
		}

        /// <summary>
        /// Returns the Logger Plug_in's sampling interval in milliseconds
        /// </summary>
        /// <returns></returns>
		private int GetSamplingInterval()
		{
			// The Value is truncated to int; the designer caps it at 1000. Example: 5 with Minutes
			// checked gives 5 * 60000 = 300000 ms. If no unit button is checked, the count is
			// taken as milliseconds.
			int interval = (int)txtTimeInterval.Value;
			if (!this.rdoMilliseconds.Checked)
			{
                if (this.rdoSeconds.Checked)
                {
                    interval *= 1000; //miliseconds
                }
                else if (this.rdoMinutes.Checked)
                {
                    interval *= (1000 * 60);
                }
                else if (this.rdoHours.Checked)
                {
                    interval *= (1000 * 60 * 60);
                }
            }

            return interval;
		}

        /// <summary>
        /// Populates the Logger Plug_in's sampling interval
        /// </summary>
        private void PopulateSamplingInterval() 
		{
			int interval = int.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingSamplingInterval));
            // Picks the largest unit that divides the interval evenly. Example: 90000 ms is not a
            // whole number of hours (90000 % 3600000 != 0) or minutes (90000 % 60000 = 30000) but
            // is 90 seconds. A stored 0 shows as 0 hours. A resulting count above the control's
            // Maximum of 1000, such as 1500 ms, makes the Value setter throw.
            if ((interval % (1000 * 60 * 60)) == 0) {
                // Has a valid hour value
                rdoHours.Checked = true;
                txtTimeInterval.Value = (interval / (1000 * 60 * 60));

            } else if ((interval % (1000 * 60)) == 0) {
                // Has a valid minute value
                rdoMinutes.Checked = true;
                txtTimeInterval.Value = (interval / (1000 * 60));

            } else if ((interval % 1000) == 0) {
                // Has a valid second value
                rdoSeconds.Checked = true;
                txtTimeInterval.Value = (interval / 1000);

            } else {
                // Anything else - we will default to milliseconds
                rdoMilliseconds.Checked = true;
                txtTimeInterval.Value = interval;
            }
		}

        /// <summary>
        /// Validates the current Logger Plug-in's sampling interval for valid entry
        /// </summary>
        /// <returns>true if a valid entry otherwise false</returns>
		private bool ValidateSamplingInterval()
		{
			// Only a change is checked: any interval passes while logging is unchecked, and while
			// it is checked the stored interval is the only one accepted.
			bool isValid = true;

			int newInterval = GetSamplingInterval();
			int oldInterval = int.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingSamplingInterval));
            // Example: stored 60000 ms, the user enters 2 minutes (120000) with logging checked,
            // so the message shows, the display is reset to 1 minute and OK stops.
            if ((oldInterval != newInterval) && cbEnableLogging.Checked) {
                MessageBox.Show(this, ResourceManager.GetString("ValidateLoggingSamplingInterval.Text"), ResourceManager.GetString("ValidateLoggingSamplingInterval.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                isValid = false;
            }
			if (!isValid)
			{
				PopulateSamplingInterval();
				txtTimeInterval.Focus();
			}
			return isValid;
		}

        /// <summary>
        /// Validates the current Logger Plug-in's data threshold for valid entry
        /// </summary>
        /// <returns>true if valid entry otherwise false</returns>
		private bool ValidateMonitor()
		{
			// The units allowed for the selected measurement; the entered unit must be one of
			// these.
			MeasurementUnits[] possibleUnits = MeasurementUtils.GetPossibleUnits((Measurement)((EnumWrapper)cbMeasurements.SelectedItem).Value);
            ValueUnitsPair vup = new ValueUnitsPair();
            bool found = false;

            try {
                // Split with no arguments splits on whitespace, so "25.5 Celsius" gives the value
                // and the unit name; empty text gives one empty string, which fails both parses
                // below.
                string[] s = txtTriggerValue.Text.Split();
                double value = 0;
                // The current culture is tried first, then Constants.MATH_CULTURE with
                // NumberStyles.Any, so either number format is accepted.
                if (Double.TryParse(s[0].Trim(), System.Globalization.NumberStyles.Float,
                        System.Globalization.CultureInfo.CurrentCulture, out value)) {
                    vup.Value = value;
                } else if (Double.TryParse(s[0].Trim(), System.Globalization.NumberStyles.Any, Constants.MATH_CULTURE, out value)) {
                    vup.Value = value;
                } else {
                    throw new ArgumentException("Invalid input format");
                }
                // Tokens after the second are ignored; without a unit token, Units keeps the
                // default of a new ValueUnitsPair and the match below depends on that default.
                if (s.Length > 1) {
                    vup.Units = (MeasurementUnits)EnumUtils.Parse(typeof(MeasurementUnits), s[1].Trim());
                }
                for (int i = 0; i < possibleUnits.Length; i++) {
                    if (possibleUnits[i] == vup.Units) {
                        found = true;
                        break;
                    }
                }
            } catch {
                // Any parse failure, including an unknown unit name, lands here; a well-formed
                // unit that is not allowed for the measurement returns false with no message.
                txtTriggerValue.SelectAll();
                MessageBox.Show(this, ResourceManager.GetString("ValidateLoggingMonitorValue.Text"), ResourceManager.GetString("ValidateLoggingMonitorValue.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                found = false;
            }

            return found;
		}

    }
}

/*
 * Shows forward and reflected average power and match readings in digital, analog and chart
 * panels, either live from a connected sensor or replayed from a saved sensor log. Menu items and
 * on-form buttons are wired to the same click handlers. Most handlers write a property into the
 * shared _sessionConfig, and SessionPropertyChangedHandler reacts by updating the calculator, the
 * menu checks and the panels; the Update* helpers write their property with events switched off so
 * the two paths do not call each other in a loop. The live constructor sets _sensor, while the log
 * constructor leaves it null, and handlers that talk to the device return early in that case.
 * Shown marks the session ready, applies a default measurement, then either starts streaming or
 * loads the log.
 */
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using DALVETO.Properties;

namespace DALVETO.UI.Forms
{
    public partial class frmPowerSensor7020 : frmPowerSensor
    {
        #region Private Constants
        /// <summary>
        /// Lower and upper meter-scale bounds for each power measurement, one pair for watts and
        /// one for dBm. UpdateMeasurementScales picks a pair by the digital panel's measurement and
        /// units, and adds the input offset to the upper bound only.
        /// </summary>
        private const double FORWARD_AVERAGE_METER_SCALE_WATTS_MIN = 0.15;
        private const double FORWARD_AVERAGE_METER_SCALE_WATTS_MAX = 150;
        private const double FORWARD_AVERAGE_METER_SCALE_DBM_MIN = 21.8;
        private const double FORWARD_AVERAGE_METER_SCALE_DBM_MAX = 51.8;
        private const double REFLECTED_AVERAGE_METER_SCALE_WATTS_MIN = 0.0024;
        private const double REFLECTED_AVERAGE_METER_SCALE_WATTS_MAX = 150;
        private const double REFLECTED_AVERAGE_METER_SCALE_DBM_MIN = 3.8;
        private const double REFLECTED_AVERAGE_METER_SCALE_DBM_MAX = 51.8;
        #endregion

        #region Private Fields
        /// <summary>
        /// Stays null when the form is built from a SensorLog, so zero, run, hold, max hold, about
        /// and device configuration all return early without touching hardware.
        /// </summary>
        private PowerSensor5010 _sensor = null;
        /// <summary>
        /// Maps each measurement, units or session property to a place in the digital panel's
        /// details area; filled once in InitializeDisplayPanels.
        /// </summary>
        private DetailsTable _digitalDisplayPanelDetails;
        /// <summary>
        /// Each button array is a group in which FormUtilities.SelectButton highlights one member,
        /// keeping the on-form buttons in step with the matching menu checks.
        /// </summary>
        private Button[] _powerUnitsButtonGroup;
        private Button[] _matchUnitsButtonGroup;
        private Button[] _measurementTypeButtonGroup;
        private Button[] _bottomButtonGroup;
        #endregion

        #region frmPowerSensor7020 Constructors
        /// <summary>
        /// Builds the form for replaying a saved log. No sensor is attached, so _sensor stays null
        /// and the session configuration is not initialised here.
        /// </summary>
        public frmPowerSensor7020(SensorLog logInfo)
            : base(logInfo)
        {
            InitializeComponent();
            // File saving works from live readings, so the File menu and its bottom button are
            // disabled in log mode.
            fileToolStripMenuItem.Enabled = btnFile.Enabled = false;
            _measurementTypeButtonGroup = new Button[] { btnForwardAverage, btnReflectedAverage, btnMatch };
            _powerUnitsButtonGroup = new Button[] { btnWatts, btnDecibelMilliWatts };
            _matchUnitsButtonGroup = new Button[] { btnVSWR, btnReturnLossDecibel, btnRho, btnEfficiencyPercentage, btnReflectedPercentage };
            _bottomButtonGroup = new Button[] { btnType, btnUnits, btnConfigure, btnAmplitude, btnFile };
            // The calculator reads _sessionConfig, which the base constructor is expected to have
            // created before this runs.
            _calculator = new PowerSensor5010Calculator(_sessionConfig);

            InitializeDisplayPanels();
            // The serial number and time come from the log itself, not from a device or the clock,
            // so the header shows when the log was made.
            lblSensorName.Text = string.Format(ResourceManager.GetString("SensorSerialNumber.Text"), logInfo.SerialNumber);
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", logInfo.CreationDate);
        }

        // Create 7020 Sensor Form
        public frmPowerSensor7020(PowerSensor sensor)
            : base(sensor)
        {
            // Builds the form for a live sensor. The groups must exist before any handler that
            // calls SelectButton with a group can run.
            InitializeComponent();

            _measurementTypeButtonGroup = new Button[] { btnForwardAverage, btnReflectedAverage, btnMatch };
            _powerUnitsButtonGroup = new Button[] { btnWatts, btnDecibelMilliWatts };
            _matchUnitsButtonGroup = new Button[] { btnVSWR, btnReturnLossDecibel, btnRho, btnEfficiencyPercentage, btnReflectedPercentage };
            _bottomButtonGroup = new Button[] { btnType, btnUnits, btnConfigure, btnAmplitude, btnFile };

            // The cast requires the sensor passed in to be a PowerSensor5010 and throws
            // InvalidCastException otherwise.
            _sensor = (PowerSensor5010)sensor;
            _calculator = new PowerSensor5010Calculator(_sessionConfig);
            InitializeDisplayPanels();
            // Runs after the calculator and display panels exist, so nothing that reacts to
            // session properties sees them missing.
            InitializeSessionConfiguration();
            lblSensorName.Text = string.Format(DALVETO.Sensor.ResourceManager.GetString("SensorSerialNumber.Text"), _sensor.SerialNumber);
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", DateTime.Now);
            lblStatus.Text = FormatSensorStatusString();

            // Highlights the default power and match units buttons to match the watts and VSWR
            // menu items that start out checked.
            FormUtilities.SelectButton(btnWatts);
            FormUtilities.SelectButton(btnVSWR);
        }
        #endregion

        #region 7020 Event Handlers
        /// <summary>
        /// Fills the progress bar to its maximum before the modal message, so it reads complete
        /// while the message is open, then hides it and restores the normal status text.
        /// </summary>
        protected override void OnZeroCalibrationComplete(PowerSensor.ZeroCalibrationStatus status)
        {
            zeroCalibrationProgressBar.Value = zeroCalibrationProgressBar.Maximum;
            MessageBox.Show(this, DALVETO.Sensor.ResourceManager.GetString("ZeroCalibrationComplete.Text"), DALVETO.Sensor.ResourceManager.GetString("ZeroCalibrationComplete.Caption"));
            zeroCalibrationProgressBar.Visible = false;
            lblStatus.Text = FormatSensorStatusString();
        }

        /// <summary>
        /// The base handles the connection change first, then the status line is refreshed.
        /// </summary>
        protected override void OnConnectionStatusChanged(PowerSensor.ConnectionStatus status)
        {
            base.OnConnectionStatusChanged(status);
            lblStatus.Text = FormatSensorStatusString();
            
            if (status == PowerSensor.ConnectionStatus.Disconnected)
            {
                // On disconnect, the hold handler stops the data timer and stream and sets the
                // run/hold buttons and menu checks to hold. A null sender is fine because the
                // handler ignores it.
                holdToolStripMenuItem_Click(null, EventArgs.Empty);
            }
        }
        #endregion

        #region 7020 View Event Handlers
        private void frmPowerSensor7020_Load(object sender, EventArgs e)
        {
            // The designer still sets MainMenuStrip to sensorMenuStrip, so hiding it keeps its
            // shortcuts while the on-form buttons stand in for it.
            if (!DesignMode)
            {
                // Hide the Menu. Menu is only used for keyboard access in 7020.
                sensorMenuStrip.Visible = false;
            }

            // Activate Type Panel
            btnType.PerformClick();
        }

        /// <summary>
        /// Forwards closing to the session logic in the base, which receives the
        /// FormClosingEventArgs and can therefore cancel the close.
        /// </summary>
        private void frmPowerSensor7020_FormClosing(object sender, FormClosingEventArgs e)
        {
            OnSessionClosing(this, e);
        }

        /// <summary>
        /// Runs once the form is first on screen. For a live sensor it shows the database reminder
        /// through MessageUtil.CheckShow.
        /// </summary>
        private void frmPowerSensor7020_Shown(object sender, EventArgs e)
        {
            if (_sensor != null)
            {
                MessageUtil.CheckShow(this, this.Text + ": " + DALVETO.Sensor.SensorDatabase.GetMessage(SensorType, "Reminder"), DALVETO.Sensor.ResourceManager.GetString("Reminder.Text"));
            }

            // The flag must be set before the default measurement is clicked below. Until then
            // UpdateSensorConfiguration returns early, so earlier selections never reach the
            // device.
            _sessionReady = true;

            // When no stored session configuration has been applied, forward average is chosen as
            // the starting measurement.
            if (!_sessionConfigApplied)
            {
                btnForwardAverage.PerformClick();
            }

            // Run itself returns early when the sensor is not connected or is already streaming,
            // so this click only starts a stream that is not running.
            if (_sensor != null)
            {
                // Begin Streaming Data
                btnRun.PerformClick();
            }
            else if (_sensorLog != null)
            {
                // Refresh repaints the loading message at once, because ProcessSensorLog runs on
                // the UI thread and nothing repaints until it returns.
                lblStatus.Text = DALVETO.Sensor.ResourceManager.GetString("LoadingSensorLog.Text");
                Refresh();

                ProcessSensorLog(_sensorLog);

                // Select Digital View for Snapshot
                // Select Chart View for Complete Log
                switch (_sensorLog.LogType)
                {
                    // A full log opens in the chart view, fitted to the whole data range with
                    // scrolling off. A single snapshot opens in the digital view.
                    case SessionLogType.Log:
                        // Defaulting to Chart View
                        chartToolStripMenuItem_Click(null, EventArgs.Empty);
                        _chartDisplayPanel.AutoScroll = false;
                        _chartDisplayPanel.FitData();
                        break;
                    case SessionLogType.Snapshot:
                        // Defaulting to Digital View
                        digitalToolStripMenuItem_Click(null, EventArgs.Empty);
                        break;
                }

                // Clears the loading message once the log is on screen.
                lblStatus.Text = "";
            }
        }

        /// <summary>
        /// Each popup from a side button adds a copy of a menu's items to this shared context menu.
        /// Removing the handlers and clearing the items on close lets the next side button fill the
        /// menu fresh; without it, items and handlers would pile up across openings.
        /// </summary>
        private void sideButtonsMenuStrip_Closing(object sender, ToolStripDropDownClosingEventArgs e)
        {
            foreach (ToolStripItem item in sideButtonsMenuStrip.Items)
            {
                item.Click -= new EventHandler(DynamicToolStripMenuItem_Click);
            }
            sideButtonsMenuStrip.Items.Clear();
        }

        /// <summary>
        /// Popup items carry no handler of their own. The item's Name plus "_Click" is matched by
        /// prefix against this form's methods, and the first match is invoked with the same
        /// arguments. For example, an item named rangeAutoToolStripMenuItem runs
        /// rangeAutoToolStripMenuItem_Click. GetMethods returns methods in no set order, so two
        /// handler names sharing that prefix could resolve to either one.
        /// </summary>
        private void DynamicToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem menuItem = (ToolStripMenuItem)sender;
            foreach (MethodInfo method in GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance | BindingFlags.NonPublic))
            {
                if (method.Name.StartsWith(menuItem.Name + "_Click"))
                {
                    method.Invoke(this, new object[] { sender, e });
                    break;
                }
            }
        }

        /// <summary>
        /// Toggles the check by hand, so each click flips between fullscreen and normal. Fullscreen
        /// makes the MDI parent borderless and maximised while it is hidden, shows it again, and
        /// maximises this child.
        /// </summary>
        private void fullscreenModeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            fullscreenModeToolStripMenuItem.Checked = !fullscreenModeToolStripMenuItem.Checked;
            if (fullscreenModeToolStripMenuItem.Checked)
            {
                MdiParent.Visible = false;
                MdiParent.FormBorderStyle = FormBorderStyle.None;
                MdiParent.WindowState = FormWindowState.Maximized;
                MdiParent.Visible = true;

                this.WindowState = FormWindowState.Maximized;
            }
            else
            {
                // Leaving fullscreen restores the parent's sizable border and this form's normal
                // state, but does not change the parent's WindowState, so the parent stays
                // maximised.
                MdiParent.FormBorderStyle = FormBorderStyle.Sizable;
                this.WindowState = FormWindowState.Normal;
            }
        }
        #endregion

        #region 7020 View Subroutines

        /// <summary>
        /// Toggles every button panel's visibility together with the menu check, then resizes the
        /// three display panels by the side column width and bottom bar height. The designer starts
        /// with the item checked and buttons shown, so the first click grows the displays and the
        /// next click shrinks them by the same amounts. With a side group 120 wide and a bottom bar
        /// 40 high, hiding adds 120×40 to each panel and showing subtracts it again.
        /// </summary>
        private void showHideButtonsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            showHideButtonsToolStripMenuItem.Checked = !showHideButtonsToolStripMenuItem.Checked;
            pnlBottom.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlUnitsButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlTypeButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlAmplitudeButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlConfigureButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlFileButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlDisplayStyle.Visible = showHideButtonsToolStripMenuItem.Checked;

            // The adjustment runs after the visibility change but uses panel sizes, not
            // visibility, so the amounts match in both directions as long as those panels keep
            // their size.
            if (showHideButtonsToolStripMenuItem.Checked)
            {
                _chartDisplayPanel.Width -= pnlUnitsButtonGroup.Width;
                _chartDisplayPanel.Height -= pnlBottom.Height;
                _digitalDisplayPanel.Width -= pnlUnitsButtonGroup.Width;
                _digitalDisplayPanel.Height -= pnlBottom.Height;
                _analogDisplayPanel.Width -= pnlUnitsButtonGroup.Width;
                _analogDisplayPanel.Height -= pnlBottom.Height;
            }
            else
            {
                _chartDisplayPanel.Width += pnlUnitsButtonGroup.Width;
                _chartDisplayPanel.Height += pnlBottom.Height;
                _digitalDisplayPanel.Width += pnlUnitsButtonGroup.Width;
                _digitalDisplayPanel.Height += pnlBottom.Height;
                _analogDisplayPanel.Width += pnlUnitsButtonGroup.Width;
                _analogDisplayPanel.Height += pnlBottom.Height;
            }
        }

        /// <summary>
        /// Toggles the check by hand, then sends the same ShowDetails value to all three display
        /// panels so they stay in agreement.
        /// </summary>
        private void showHideDetailsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            showHideDetailsToolStripMenuItem.Checked = !showHideDetailsToolStripMenuItem.Checked;
            _digitalDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
            _analogDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
            _chartDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
        }

        /// <summary>
        /// The picture box with a single border marks the active display style. BringToFront raises
        /// the chosen panel above the other two display panels in the form's z-order. Picture boxes
        /// and the View menu both route here.
        /// </summary>
        private void digitalToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(digitalToolStripMenuItem, displayStyleToolStripMenuItem);
            btnShowAnalog.BorderStyle = BorderStyle.None;
            btnShowDigital.BorderStyle = BorderStyle.FixedSingle;
            btnShowChart.BorderStyle = BorderStyle.None;
            _digitalDisplayPanel.BringToFront();
        }

        private void analogToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(analogToolStripMenuItem, displayStyleToolStripMenuItem);
            btnShowAnalog.BorderStyle = BorderStyle.FixedSingle;
            btnShowDigital.BorderStyle = BorderStyle.None;
            btnShowChart.BorderStyle = BorderStyle.None;
            _analogDisplayPanel.BringToFront();
        }

        private void chartToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(chartToolStripMenuItem, displayStyleToolStripMenuItem);
            btnShowAnalog.BorderStyle = BorderStyle.None;
            btnShowDigital.BorderStyle = BorderStyle.None;
            btnShowChart.BorderStyle = BorderStyle.FixedSingle;
            _chartDisplayPanel.BringToFront();
        }

        /// <summary>
        /// Used by both the menu item and btnForwardAverage. The menu check and button are updated
        /// first, then the session measurement and panel scales, then the device configuration,
        /// which is skipped until Shown has set _sessionReady.
        /// </summary>
        private void forwardAverageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(forwardAverageToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnForwardAverage, _measurementTypeButtonGroup);
            UpdateMeasurementDisplay(Measurement.ForwardAverage);
            UpdateSensorConfiguration();
        }

        private void reflectedAverageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(reflectedAverageToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnReflectedAverage, _measurementTypeButtonGroup);
            UpdateMeasurementDisplay(Measurement.ReflectedAverage);
            UpdateSensorConfiguration();
        }

        private void matchToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(matchToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnMatch, _measurementTypeButtonGroup);
            UpdateMeasurementDisplay(Measurement.Match);
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// Power units only change the display, the scales and the saved session value; unlike a
        /// measurement change, nothing is sent to the sensor.
        /// </summary>
        private void wattsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(wattsToolStripMenuItem, powerUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnWatts, _powerUnitsButtonGroup);
            UpdatePowerUnits(MeasurementUnits.Watts);
        }

        private void dBmToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(dBmToolStripMenuItem, powerUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnDecibelMilliWatts, _powerUnitsButtonGroup);
            UpdatePowerUnits(MeasurementUnits.DecibelMilliWatts);
        }

        /// <summary>
        /// The match units choice only changes how the match reading is shown. The scales are
        /// rebuilt only when Match is the primary measurement (see UpdateMatchDisplay).
        /// </summary>
        private void VSWRToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(VSWRToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnVSWR, _matchUnitsButtonGroup);
            UpdateMatchDisplay(Measurement.VSWR);
        }

        private void returnLossDecibelToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(returnLossDecibelToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnReturnLossDecibel, _matchUnitsButtonGroup);
            UpdateMatchDisplay(Measurement.ReturnLoss);
        }

        private void rhoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(rhoToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnRho, _matchUnitsButtonGroup);
            UpdateMatchDisplay(Measurement.Rho);
        }

        private void efficiencyToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(efficiencyToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnEfficiencyPercentage, _matchUnitsButtonGroup);
            UpdateMatchDisplay(Measurement.MatchEfficiency);
        }

        private void reflectedToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(reflectedToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnReflectedPercentage, _matchUnitsButtonGroup);
            UpdateMatchDisplay(Measurement.ReflectedPercentage);
        }

        /// <summary>
        /// Only writes the session property. The Range case of SessionPropertyChangedHandler then
        /// moves the menu check, updates the detail, switches auto-scaling on all panels and
        /// rebuilds the scales.
        /// </summary>
        private void rangeAutoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            _sessionConfig.SetProperty(SessionPropertyName.Range, MeterRange.Auto);
        }

        private void rangeFullToolStripMenuItem_Click(object sender, EventArgs e)
        {
            _sessionConfig.SetProperty(SessionPropertyName.Range, MeterRange.Full);
        }

        /// <summary>
        /// The dialog is given decibel units, 0 and 100 as its bounds, and the current offset as
        /// its starting value. A null result means it was cancelled and nothing changes. The value
        /// is turned into a dB figure by CoerceToDBM and stored as text, which the InputOffset case
        /// of SessionPropertyChangedHandler then shows and uses to rebuild the scales.
        /// </summary>
        private void inputOffsetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ValueUnitsPair input = dlgInput.GetNumber(this, DALVETO.Sensor.ResourceManager.GetString("SetInputOffset.Caption"), DALVETO.Sensor.ResourceManager.GetString("SetInputOffset.Text"),
                                                       Sensor.MeasurementUnits.Decibel, 0, 100, _sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            if (input != null)
            {
                _sessionConfig.SetProperty(SessionPropertyName.InputOffset,
                    PowerSensorCalculator.CoerceToDBM(input.Value, input.Units).ToString());
            }
        }

        /// <summary>
        /// Same pattern as the input offset, stored under MatchOffset; its handler case updates the
        /// match offset detail and rebuilds the scales.
        /// </summary>
        private void matchOffsetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ValueUnitsPair input = dlgInput.GetNumber(this, DALVETO.Sensor.ResourceManager.GetString("SetMatchOffset.Caption"), DALVETO.Sensor.ResourceManager.GetString("SetMatchOffset.Text"),
                                                       Sensor.MeasurementUnits.Decibel, 0, 100, _sessionConfig.GetPropertyValue(SessionPropertyName.MatchOffset));
            if (input != null)
            {
                _sessionConfig.SetProperty(SessionPropertyName.MatchOffset,
                    PowerSensorCalculator.CoerceToDBM(input.Value, input.Units).ToString());
            }
        }

        /// <summary>
        /// Zeroing is only possible with a live sensor. A zero already in progress only produces a
        /// warning.
        /// </summary>
        private void zeroToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor == null) { return; }

            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration1.Text"), DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (MessageUtil.CheckShow(this, DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration2.Text"), DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration.Caption"),
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // Streaming is stopped through the hold handler before zeroing, so the run/hold
                // buttons, menu checks and data timer reflect the stopped stream too.
                if (_sensor.IsStreamingData)
                {
                    holdToolStripMenuItem_Click(null, EventArgs.Empty);
                }

                if (_sensor.ZeroCalibrate() == PowerSensor.ResponseStatus.Success)
                {
                    // On success the bar restarts at its minimum and becomes visible.
                    // HandleClockTimerTick then adds 1 per clock tick up to the maximum, and
                    // OnZeroCalibrationComplete fills it and hides it.
                    lblStatus.Text = FormatSensorStatusString(DALVETO.Sensor.ResourceManager.GetString("ZeroCalibrating.Text"));
                    zeroCalibrationProgressBar.Value = zeroCalibrationProgressBar.Minimum;
                    zeroCalibrationProgressBar.Visible = true;
                }
                else
                {
                    MessageBox.Show(this, DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration3.Text"), DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration.Caption"),
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// The check is flipped by hand because this item does not use CheckOnClick. The lowercase
        /// "true"/"false" text is read back with bool.Parse in the SmoothingEnabled case, which
        /// sets the calculator and sets the same check again.
        /// </summary>
        private void smoothingEnabledToolStripMenuItem_Click(object sender, EventArgs e)
        {
            smoothingEnabledToolStripMenuItem.Checked = !smoothingEnabledToolStripMenuItem.Checked;
            _sessionConfig.SetProperty(SessionPropertyName.SmoothingEnabled, smoothingEnabledToolStripMenuItem.Checked.ToString().ToLower());
        }

        /// <summary>
        /// The dialog is given no units and bounds of 2 and 100 for the sample window. The cast
        /// truncates, so an entry of 7.9 is stored as "7", and the SmoothingSampleCount case parses
        /// it into the calculator.
        /// </summary>
        private void specifyNumberOfReadingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ValueUnitsPair input = dlgInput.GetNumber(this, DALVETO.Sensor.ResourceManager.GetString("SetSmoothingWindow.Caption"), DALVETO.Sensor.ResourceManager.GetString("SetSmoothingWindow.Text"),
                                                       Sensor.MeasurementUnits.None, 2, 100, _sessionConfig.GetPropertyValue(SessionPropertyName.SmoothingSampleCount));

            if (input != null)
            {
                int sampleWindow = (int)input.Value;
                _sessionConfig.SetProperty(SessionPropertyName.SmoothingSampleCount, sampleWindow.ToString());
            }
        }

        /// <summary>
        /// Same toggle-and-store pattern as smoothing. The RelativeReferenceEnabled case passes the
        /// flag to the calculator.
        /// </summary>
        private void relativeReferenceEnabledToolStripMenuItem_Click(object sender, EventArgs e)
        {
            relativeReferenceEnabledToolStripMenuItem.Checked = !relativeReferenceEnabledToolStripMenuItem.Checked;
            _sessionConfig.SetProperty(SessionPropertyName.RelativeReferenceEnabled, relativeReferenceEnabledToolStripMenuItem.Checked.ToString().ToLower());
        }

        /// <summary>
        /// The reference is entered with watts as the default unit and 0 and 120 as bounds, then
        /// converted to watts by CoerceToWatts. The reference is therefore always stored in watts
        /// whatever unit was typed.
        /// </summary>
        private void specifyReferenceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ValueUnitsPair input = dlgInput.GetNumber(this, DALVETO.Sensor.ResourceManager.GetString("SetRelativeReference.Caption"), DALVETO.Sensor.ResourceManager.GetString("SetRelativeReference.Text"),
                                                       Sensor.MeasurementUnits.Watts, 0, 120, _sessionConfig.GetPropertyValue(SessionPropertyName.RelativeReference));
            if (input != null)
            {
                _sessionConfig.SetProperty(SessionPropertyName.RelativeReference, PowerSensorCalculator.CoerceToWatts(input.Value, input.Units).ToString());
            }
        }

        private void runToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // With no sensor, a disconnected sensor or a stream already running, nothing happens,
            // so repeated Run clicks do not restart the stream or reset the UI.
            if (_sensor == null || !_sensor.IsConnected() || _sensor.IsStreamingData)
            {
                return;
            }
            else if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration1.Text"), DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // The run/hold buttons and menu checks are switched as a pair so only one of them ever
            // shows as selected. The data timer is started before the device stream.
            FormUtilities.SelectButton(btnRun);
            FormUtilities.DeselectButton(btnHold);
            runToolStripMenuItem.Checked = true;
            holdToolStripMenuItem.Checked = false;
            lblStreamingStatus.Text = DALVETO.Sensor.ResourceManager.GetString("DataStreamOn.Text");
            lblStreamingStatus.ForeColor = Color.Blue;
            DataTimer.Start();
            _sensor.StartDataStream();
        }

        /// <summary>
        /// Does not check whether a stream is running, so it also serves as a safe reset from
        /// disconnect, zeroing, voltage errors and device reconfiguration, and always leaves the UI
        /// in the hold state.
        /// </summary>
        private void holdToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor == null) { return; }

            FormUtilities.SelectButton(btnHold);
            FormUtilities.DeselectButton(btnRun);
            holdToolStripMenuItem.Checked = true;
            runToolStripMenuItem.Checked = false;
            lblStreamingStatus.Text = DALVETO.Sensor.ResourceManager.GetString("DataStreamOff.Text");
            lblStreamingStatus.ForeColor = Color.Black;
            DataTimer.Stop();
            _sensor.StopDataStream();
        }

        private void maxHoldToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Blocked during zeroing, like Run and device configuration.
            if (_sensor == null) { return; }
            else if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration1.Text"), DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // Toggles the check by hand and mirrors it on btnMaxHold. The flag is passed to the
            // digital and analog panels only; the chart panel is not given it.
            maxHoldToolStripMenuItem.Checked = !maxHoldToolStripMenuItem.Checked;
            if (maxHoldToolStripMenuItem.Checked)
            {
                FormUtilities.SelectButton(btnMaxHold);
            }
            else
            {
                FormUtilities.DeselectButton(btnMaxHold);
            }
            _digitalDisplayPanel.MaxHoldEnabled = maxHoldToolStripMenuItem.Checked;
            _analogDisplayPanel.MaxHoldEnabled = maxHoldToolStripMenuItem.Checked;
        }

        private void limitsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The configuration is passed by ref, so the dialog can replace the form's
            // _sessionConfig and not just change the existing object.
            new frmLimits(ref _sessionConfig).ShowDialog(this);
        }

        private void loggingSettingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            new frmLoggingSettings(ref _sessionConfig).ShowDialog(this);
        }

        private void quickSaveDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // CurrentSensorData is null until a reading has arrived, so nothing is saved before
            // the first sample.
            if (CurrentSensorData != null)
            {
                _sessionLogger.SaveSingleRecord(CurrentSensorData, _sessionConfig);
            }
        }

        private void labelSaveDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (CurrentSensorData != null)
            {
                // The record is copied before the name prompt opens. The saved values are then
                // those on screen when the button was pressed, even if new readings arrive while
                // the dialog is open. Cancelling (null name) discards the copy.
                SensorRecord savedRecord = CurrentSensorData.Copy();
                string name = dlgInput.GetText(this, DALVETO.Sensor.ResourceManager.GetString("LabelAndSaveData.Caption"), DALVETO.Sensor.ResourceManager.GetString("LabelAndSaveData.Text"));

                if (name != null)
                {
                    _sessionLogger.SaveSingleRecord(savedRecord, _sessionConfig, name);
                }
            }
        }

        private void enableDataLoggingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // This item has CheckOnClick set, so its Checked state has already flipped when Click
            // fires; the new state is only written to the session, unlike the hand-toggled items
            // above.
            _sessionConfig.SetProperty(SessionPropertyName.LoggingEnabled, enableDataLoggingToolStripMenuItem.Checked.ToString().ToLower());
        }

        private void aboutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor != null)
            {
                // Only shown for a live sensor, because the about form is built from the device
                // object.
                frmAboutSensor aboutForm = new frmAboutSensor(_sensor);
                aboutForm.ShowDialog(this);
            }
        }

        /// <summary>
        /// Each bottom button highlights itself within the bottom group and raises its side panel
        /// above the others. The panels overlap, so the one raised last is the one seen. Load
        /// clicks Type first.
        /// </summary>
        private void btnType_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnType, _bottomButtonGroup);
            pnlTypeButtonGroup.BringToFront();
        }

        private void btnUnits_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnUnits, _bottomButtonGroup);
            pnlUnitsButtonGroup.BringToFront();
        }

        private void btnConfigure_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnConfigure, _bottomButtonGroup);
            pnlConfigureButtonGroup.BringToFront();
        }

        private void btnAmplitude_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnAmplitude, _bottomButtonGroup);
            pnlAmplitudeButtonGroup.BringToFront();
        }

        private void btnFile_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnFile, _bottomButtonGroup);
            pnlFileButtonGroup.BringToFront();
        }

        private void btnLogFolder_Click(object sender, EventArgs e)
        {
            // The logging format and directory are noted before the preferences dialog, so a
            // change can be detected once it closes.
            string prevLoggingFormat = Settings.Default.LoggingFormat;
            string prevLoggingDir = Settings.Default.LogDirectory;

            frmPreferences prefForm = new frmPreferences(_sessionConfig);
            prefForm.DisplayMode = frmPreferences.DisplayModeEnum.LoggingOnly;
            prefForm.ShowDialog(this);

            // The restart notice appears only when logging is on and the format or directory
            // differs from before. bool.Parse throws if the LoggingEnabled value is not "true" or
            // "false" in some casing.
            if (bool.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEnabled))
                && (!prevLoggingFormat.Equals(Settings.Default.LoggingFormat) || !prevLoggingDir.Equals(Settings.Default.LogDirectory)))
            {
                MessageBox.Show(this, DALVETO.Sensor.ResourceManager.GetString("LoggingUpdatedRestartRequired.Text"), DALVETO.Sensor.ResourceManager.GetString("LoggingUpdated.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        #endregion

        #region 7020 View Side Panel Event Handlers
        /// <summary>
        /// Does nothing while the shared popup is open, so a second click cannot refill it. The
        /// range drop-down is copied into the popup, wired to DynamicToolStripMenuItem_Click, and
        /// shown with its left edge one popup-width left of the button, so it opens flush against
        /// the button's left side and level with its top.
        /// </summary>
        private void btnMeterRange_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;
            
            FormUtilities.DropDownMenuToContextMenu(ref rangeToolStripMenuItem,
                new EventHandler(DynamicToolStripMenuItem_Click),ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnMeterRange,-sideButtonsMenuStrip.Width,0);
        }

        /// <summary>
        /// The side Zero button uses exactly the same confirmation and calibration path as the menu
        /// item.
        /// </summary>
        private void btnZero_Click(object sender, EventArgs e)
        {
            zeroToolStripMenuItem_Click(sender, e);
        }

        /// <summary>
        /// Same popup pattern as the range button, built from the smoothing drop-down (enable
        /// toggle and sample count).
        /// </summary>
        private void btnSmoothing_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;

            FormUtilities.DropDownMenuToContextMenu(ref smoothingToolStripMenuItem,
                new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnSmoothing, -sideButtonsMenuStrip.Width, 0);
        }

        /// <summary>
        /// Same popup pattern, built from the relative reference drop-down.
        /// </summary>
        private void btnRelative_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;

            FormUtilities.DropDownMenuToContextMenu(ref relativeReferenceToolStripMenuItem,
                new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnRelative, -sideButtonsMenuStrip.Width, 0);
        }

        #endregion

        #region 7020 Private Processors
        /// <summary>
        /// Events are turned off around the write. The Units case of SessionPropertyChangedHandler
        /// clicks the watts or dBm menu item, which leads back here, so a notification from this
        /// write would re-enter this method. Max hold is reset on every panel because the held
        /// value was recorded in the old units.
        /// </summary>
        private void UpdatePowerUnits(MeasurementUnits units)
        {
            _sessionConfig.EventsEnabled = false;
            _sessionConfig.SetProperty(SessionPropertyName.Units, units);
            _sessionConfig.EventsEnabled = true;
            _digitalDisplayPanel.Units = units;
            _analogDisplayPanel.Units = units;
            _chartDisplayPanel.Units = units;
            _digitalDisplayPanel.ResetMaxHold();
            _analogDisplayPanel.ResetMaxHold();
            _chartDisplayPanel.ResetMaxHold();
            UpdateMeasurementScales();
        }

        /// <summary>
        /// Writes the measurement with events off, for the same reason as UpdatePowerUnits: the
        /// Measurement case of the change handler clicks the menu item that calls this method. Then
        /// it sets the primary measurement on all three panels, resets their max hold for it, and
        /// rebuilds the scales.
        /// </summary>
        private void UpdateMeasurementDisplay(Measurement measurement)
        {
            _sessionConfig.EventsEnabled = false;
            _sessionConfig.SetProperty(SessionPropertyName.Measurement, measurement);
            _sessionConfig.EventsEnabled = true;
            _digitalDisplayPanel.PrimaryMeasurement = measurement;
            _analogDisplayPanel.PrimaryMeasurement = measurement;
            _chartDisplayPanel.PrimaryMeasurement = measurement;
            _digitalDisplayPanel.ResetMaxHold(measurement);
            _analogDisplayPanel.ResetMaxHold(measurement);
            _chartDisplayPanel.ResetMaxHold(measurement);

            UpdateMeasurementScales();
        }

        /// <summary>
        /// Stores the match units with events off and applies them to all panels. The scales only
        /// depend on the match units when Match is the primary measurement, so other measurements
        /// keep their current scale.
        /// </summary>
        private void UpdateMatchDisplay(Measurement measurement)
        {
            _sessionConfig.EventsEnabled = false;
            _sessionConfig.SetProperty(SessionPropertyName.MatchMeasurement, measurement);
            _sessionConfig.EventsEnabled = true;
            _digitalDisplayPanel.MatchMeasurement = measurement;
            _analogDisplayPanel.MatchMeasurement = measurement;
            _chartDisplayPanel.MatchMeasurement = measurement;
            _digitalDisplayPanel.ResetMaxHold(measurement);
            _analogDisplayPanel.ResetMaxHold(measurement);
            _chartDisplayPanel.ResetMaxHold(measurement);
            if (_digitalDisplayPanel.PrimaryMeasurement == Measurement.Match)
            {
                UpdateMeasurementScales();
            }
        }

        /// <summary>
        /// Sets the reflected scale to one tenth of the forward scale and steps to a smaller unit
        /// when the result drops below 1. The ForwardScale value must be a number and a unit
        /// separated by whitespace; without a unit the [1] index throws. Examples: "5 W" gives 0.5,
        /// then 500 and "500 mW"; "1 kW" gives "100 W"; "10 kW" gives 1.0 and "1 kW"; "25 W" gives
        /// "2.5 W".
        /// </summary>
        private void ApplyForwardReflectedRatio()
        {
            string fwdScale = _sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale).Split()[0];
            string fwdScaleUnits = _sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale).Split()[1];

            double fwdScaleValue = ParseConfigInput(fwdScale);

            //reduce available reflected power scale options
            double refScaleValue = fwdScaleValue / 10.0;

            //shift reflected to lower units
            if (fwdScaleUnits == "kW" && refScaleValue < 1)
            {
                // Scaling by 1000 before rounding keeps three decimal places of the tenth as a
                // whole number in the smaller unit.
                refScaleValue = System.Math.Round(refScaleValue * 1000.0);
                fwdScaleUnits = "W";
            }
            else if (fwdScaleUnits == "W" && refScaleValue < 1)
            {
                refScaleValue = System.Math.Round(refScaleValue * 1000.0);
                fwdScaleUnits = "mW";
            }
            else
            {
                // Results of 1 or more, and mW values, stay in the same unit rounded to one
                // decimal place, so "0.5 mW" forward becomes "0.1 mW".
                refScaleValue = System.Math.Round(refScaleValue, 1);
            }

            // Whole values are written without a decimal part ("1 kW", not "1.0 kW"); fractional
            // ones keep it ("2.5 W").
            _sessionConfig.SetProperty(SessionPropertyName.ReflectedScale, refScaleValue % 1 == 0 ? (int)refScaleValue + " " + fwdScaleUnits : refScaleValue + " " + fwdScaleUnits);
        }
        #endregion

        #region 7020 Private Subroutines
        private void UpdateSensorConfiguration()
        {
            // Skipped for log replay and for any measurement change before Shown, which includes
            // the changes made while the form is built.
            if (_sensor == null || !_sessionReady)
            {
                return;
            }
            else if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration1.Text"), DALVETO.Sensor.ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // The configuration sent to the device is fixed at Average and dBm; the measurement
            // and units chosen in the UI are not part of it. The summary lists each field's enum
            // name and numeric value for the result message.
            SensorConfiguration config = new SensorConfiguration();
            config.Measurement = (byte)PowerSensor.MeasurementType.Average;
            config.Units = (byte)PowerSensor.PowerUnits.dBm;
            string configSummary = string.Format("{0}:\t{1} ({2})\r\n", DALVETO.Sensor.ResourceManager.GetString("Measurement.Text"), Enum.GetName(typeof(PowerSensor.MeasurementType), config.Measurement), config.Measurement);
            configSummary += string.Format("{0}:\t\t{1} ({2})\r\n", DALVETO.Sensor.ResourceManager.GetString("Units.Text"), Enum.GetName(typeof(PowerSensor.PowerUnits), config.Units), config.Units);

            // A running stream is held before sending and restarted afterwards through the
            // buttons, so the button state, menu checks and data timer follow the device. Refresh
            // repaints before the blocking send and after the restart.
            bool restart = _sensor.IsStreamingData;
            if (restart)
            {
                btnHold.PerformClick();
                Refresh();
            }

            // Success and failure both end in an informational message with the same summary. The
            // stream is restarted either way.
            if (_sensor.SendConfiguration(config) == PowerSensor.ResponseStatus.Success)
            {
                MessageUtil.CheckShow(this, DALVETO.Sensor.ResourceManager.GetString("SensorConfiguration1.Text") + "\r\n\r\n" + configSummary, DALVETO.Sensor.ResourceManager.GetString("SensorConfiguration.Caption"));
            }
            else
            {
                MessageUtil.CheckShow(this, DALVETO.Sensor.ResourceManager.GetString("SensorConfiguration2.Text") + "\r\n\r\n" + configSummary, DALVETO.Sensor.ResourceManager.GetString("SensorConfiguration.Caption"));
            }

            if (restart)
            {
                btnRun.PerformClick();
                Refresh();
            }
        }

        /// <summary>
        /// Chooses the meter bounds from the digital panel's primary measurement and units and
        /// applies them to all three panels. The input offset is read in dB and turned into watts
        /// when watts are shown. It then raises the upper bound only. Example: forward average in
        /// dBm with a 3 dB offset gives 21.8 to 54.8. Match scales ignore the offset, and any other
        /// measurement leaves both bounds at 0.
        /// </summary>
        private void UpdateMeasurementScales()
        {
            double inputOffset = ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            double minMeasurement = 0;
            double maxMeasurement = 0;

            if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
            {
                inputOffset = PowerSensorCalculator.dBm_To_Watts(inputOffset);
            }

            switch (_digitalDisplayPanel.PrimaryMeasurement)
            {
                case Measurement.ForwardAverage:
                    if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
                    {
                        minMeasurement = FORWARD_AVERAGE_METER_SCALE_WATTS_MIN;
                        maxMeasurement = FORWARD_AVERAGE_METER_SCALE_WATTS_MAX + inputOffset;
                    }
                    else
                    {
                        minMeasurement = FORWARD_AVERAGE_METER_SCALE_DBM_MIN;
                        maxMeasurement = FORWARD_AVERAGE_METER_SCALE_DBM_MAX + inputOffset;
                    }
                    break;
                case Measurement.ReflectedAverage:
                    if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
                    {
                        minMeasurement = REFLECTED_AVERAGE_METER_SCALE_WATTS_MIN;
                        maxMeasurement = REFLECTED_AVERAGE_METER_SCALE_WATTS_MAX + inputOffset;
                    }
                    else
                    {
                        minMeasurement = REFLECTED_AVERAGE_METER_SCALE_DBM_MIN;
                        maxMeasurement = REFLECTED_AVERAGE_METER_SCALE_DBM_MAX + inputOffset;
                    }
                    break;
                case Measurement.Match:
                    switch(_digitalDisplayPanel.MatchMeasurement)
                    {
                        case Measurement.VSWR:
                            minMeasurement = MATCH_VSWR_METER_SCALE_MIN;
                            maxMeasurement = MATCH_VSWR_METER_SCALE_MAX;
                            break;
                        case Measurement.ReturnLoss:
                            minMeasurement = MATCH_RETURN_LOSS_DB_SCALE_MIN;
                            maxMeasurement = MATCH_RETURN_LOSS_DB_SCALE_MAX;
                            break;
                        case Measurement.Rho:
                            minMeasurement = MATCH_RHO_SCALE_MIN;
                            maxMeasurement = MATCH_RHO_SCALE_MAX;
                            break;
                        case Measurement.MatchEfficiency:
                        case Measurement.ReflectedPercentage:
                            minMeasurement = MATCH_EFFICIENCY_PERCENTAGE_SCALE_MIN;
                            maxMeasurement = MATCH_EFFICIENCY_PERCENTAGE_SCALE_MAX;
                            break;
                    }
                    break;
            }

            _digitalDisplayPanel.SetMeterScale(minMeasurement, maxMeasurement);
            _analogDisplayPanel.SetMeterScale(minMeasurement, maxMeasurement);
            _chartDisplayPanel.SetMeterScale(minMeasurement, maxMeasurement);

            // The panels redraw straight away with the new scale, without waiting for the next
            // reading.
            UpdateDisplays();
        }

        /// <summary>
        /// The trailing pair of numbers places each detail entry; the second number groups forward
        /// entries (0), reflected entries (1) and match entries (2). The view table lists, for each
        /// primary measurement, the secondary measurements shown beside it, and all three panels
        /// share that one table.
        /// </summary>
        private void InitializeDisplayPanels()
        {
            _digitalDisplayPanelDetails = new DetailsTable();
            _digitalDisplayPanelDetails.Add(Measurement.ForwardAverage, MeasurementUnits.Watts, 0, 0);
            _digitalDisplayPanelDetails.Add(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, 1, 0);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.InputOffset, 4, 0);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.Range, 5, 0);

            _digitalDisplayPanelDetails.Add(Measurement.ReflectedAverage, MeasurementUnits.Watts, 0, 1);
            _digitalDisplayPanelDetails.Add(Measurement.ReflectedAverage, MeasurementUnits.DecibelMilliWatts, 1, 1);
            _digitalDisplayPanelDetails.Add(Measurement.Temperature, 5, 1);

            _digitalDisplayPanelDetails.Add(Measurement.VSWR, 0, 2);
            _digitalDisplayPanelDetails.Add(Measurement.ReturnLoss, 1, 2);
            _digitalDisplayPanelDetails.Add(Measurement.Rho, 2, 2);
            _digitalDisplayPanelDetails.Add(Measurement.MatchEfficiency, 3, 2);
            _digitalDisplayPanelDetails.Add(Measurement.ReflectedPercentage, 4, 2);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.MatchOffset, 5, 2);

            _digitalDisplayPanel.DetailsTable = _digitalDisplayPanelDetails;

            DetailViewTable displaySet = new DetailViewTable();
            displaySet.AddView(Measurement.ForwardAverage, Measurement.ReflectedAverage, Measurement.Match);
            displaySet.AddView(Measurement.ReflectedAverage, Measurement.ForwardAverage, Measurement.Match);
            displaySet.AddView(Measurement.Match, Measurement.ForwardAverage, Measurement.ReflectedAverage);
            displaySet.AddView(Measurement.PositivePeak, Measurement.NegativePeak, Measurement.PeakAverage);
            displaySet.AddView(Measurement.PeakAverage, Measurement.NegativePeak, Measurement.None);
            _digitalDisplayPanel.ViewTable = displaySet;
            _analogDisplayPanel.ViewTable = displaySet;
            _chartDisplayPanel.ViewTable = displaySet;
        }

        /// <summary>
        /// _voltageErrorFlagHandled makes the low-voltage response happen once per error: streaming
        /// is held, the status text changes and a warning appears. Later calls during the same
        /// error do nothing. Once the flag clears, the status text is reset and the latch is
        /// released for the next error.
        /// </summary>
        protected override void ProcessSensorWarnings()
        {
            base.ProcessSensorWarnings();
            if(_sensor.VoltageError)
            {
                if (!_voltageErrorFlagHandled)
                {
                    _voltageErrorFlagHandled = true;
                    holdToolStripMenuItem_Click(this, EventArgs.Empty);
                    lblStatus.Text = FormatSensorStatusString( DALVETO.Sensor.ResourceManager.GetString("LowSensorVoltageError.Caption"));
                    MessageBox.Show(this, DALVETO.Sensor.ResourceManager.GetString("LowSensorVoltageError.Text"), DALVETO.Sensor.ResourceManager.GetString("LowSensorVoltageError.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            else
            {
                lblStatus.Text = FormatSensorStatusString();
                _voltageErrorFlagHandled = false;
            }
        }

        /// <summary>
        /// The base layout runs first, then each display panel recalculates its own layout.
        /// </summary>
        protected override void UpdateLayouts()
        {
            base.UpdateLayouts();
            _digitalDisplayPanel.UpdateLayout();
            _analogDisplayPanel.UpdateLayout();
            _chartDisplayPanel.UpdateLayout();
        }

        /// <summary>
        /// Updates the header clock each tick. While a zero is running and the bar is visible, the
        /// bar advances by 1 until it reaches its maximum, and never past it.
        /// </summary>
        protected override void HandleClockTimerTick()
        {
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", DateTime.Now);
            if (_sensor.IsZeroCalibrating && zeroCalibrationProgressBar.Visible && zeroCalibrationProgressBar.Value < zeroCalibrationProgressBar.Maximum)
            {
                zeroCalibrationProgressBar.Value += 1;
            }
        }

        /// <summary>
        /// Events are off while the base fills in the defaults and the match offset starts at
        /// "0.0". The per-property handlers, which rebuild scales and click menu items, therefore
        /// do not run during setup.
        /// </summary>
        protected override void InitializeSessionConfiguration()
        {
            _sessionConfig.EventsEnabled = false;
            base.InitializeSessionConfiguration();
            _sessionConfig.SetProperty(SessionPropertyName.MatchOffset, "0.0");
            _sessionConfig.EventsEnabled = true;
        }

        protected override void UpdateChartDisplay()
        {
            // The chart's Enabled state follows the charting setting on every update. When
            // charting is off, nothing else is updated, so the chart keeps its last data.
            _chartDisplayPanel.Enabled = Properties.Settings.Default.ChartingEnabled;

            if (!Properties.Settings.Default.ChartingEnabled)
                return;

            // The chart gets both watts and dBm values for each power measurement. The match
            // readings have no units.
            PowerSensor5010Calculator calculator = (PowerSensor5010Calculator)_calculator;
            _chartDisplayPanel.ApplyConfiguration(_sessionConfig);
            _chartDisplayPanel.UpdateDisplay();

            _chartDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.Watts, calculator.GetForwardAverage(MeasurementUnits.Watts));
            _chartDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, calculator.GetForwardAverage(MeasurementUnits.DecibelMilliWatts));
            _chartDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, MeasurementUnits.Watts, calculator.GetReflectedAverage(MeasurementUnits.Watts));
            _chartDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, MeasurementUnits.DecibelMilliWatts, calculator.GetReflectedAverage(MeasurementUnits.DecibelMilliWatts));
            _chartDisplayPanel.UpdateDetail(Measurement.VSWR, calculator.GetVSWR());
            _chartDisplayPanel.UpdateDetail(Measurement.ReturnLoss, calculator.GetReturnLoss());
            _chartDisplayPanel.UpdateDetail(Measurement.Rho, calculator.GetRho());
            _chartDisplayPanel.UpdateDetail(Measurement.MatchEfficiency, calculator.GetEfficiencyPercentage());
            _chartDisplayPanel.UpdateDetail(Measurement.ReflectedPercentage, calculator.GetReflectedPercentage());
        }

        /// <summary>
        /// The analog panel only gets power values in its current units, plus the match readings,
        /// and then checks them against the session limits.
        /// </summary>
        protected override void UpdateAnalogDisplay()
        {
            PowerSensor5010Calculator calculator = (PowerSensor5010Calculator)_calculator;
            MeasurementUnits units = _analogDisplayPanel.Units;

            _analogDisplayPanel.UpdateDisplay();
            _analogDisplayPanel.UpdateDetail(Measurement.ForwardAverage, calculator.GetForwardAverage(units));
            _analogDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, calculator.GetReflectedAverage(units));
            _analogDisplayPanel.UpdateDetail(Measurement.VSWR, calculator.GetVSWR());
            _analogDisplayPanel.UpdateDetail(Measurement.ReturnLoss, calculator.GetReturnLoss());
            _analogDisplayPanel.UpdateDetail(Measurement.Rho, calculator.GetRho());
            _analogDisplayPanel.UpdateDetail(Measurement.MatchEfficiency, calculator.GetEfficiencyPercentage());
            _analogDisplayPanel.UpdateDetail(Measurement.ReflectedPercentage, calculator.GetReflectedPercentage());
            _analogDisplayPanel.ProcessLimitWarnings(_sessionConfig.Limits);
        }

        /// <summary>
        /// The digital panel gets every detail in the details table: power in both units,
        /// temperature, all match readings, and the offsets and range as text. The offsets are
        /// shown with " dB" appended to the stored value.
        /// </summary>
        protected override void UpdateDigitalDisplay()
        {
            PowerSensor5010Calculator calculator = (PowerSensor5010Calculator)_calculator;

            _digitalDisplayPanel.UpdateDisplay();
            _digitalDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.Watts, calculator.GetForwardAverage(MeasurementUnits.Watts));
            _digitalDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, calculator.GetForwardAverage(MeasurementUnits.DecibelMilliWatts));
            _digitalDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, MeasurementUnits.Watts, calculator.GetReflectedAverage(MeasurementUnits.Watts));
            _digitalDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, MeasurementUnits.DecibelMilliWatts, calculator.GetReflectedAverage(MeasurementUnits.DecibelMilliWatts));
            _digitalDisplayPanel.UpdateDetail(Measurement.Temperature, calculator.GetTemperature());
            _digitalDisplayPanel.UpdateDetail(Measurement.VSWR, calculator.GetVSWR());
            _digitalDisplayPanel.UpdateDetail(Measurement.ReturnLoss, calculator.GetReturnLoss());
            _digitalDisplayPanel.UpdateDetail(Measurement.Rho, calculator.GetRho());
            _digitalDisplayPanel.UpdateDetail(Measurement.MatchEfficiency, calculator.GetEfficiencyPercentage());
            _digitalDisplayPanel.UpdateDetail(Measurement.ReflectedPercentage, calculator.GetReflectedPercentage());
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.InputOffset, _sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset) + " dB");
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.MatchOffset, _sessionConfig.GetPropertyValue(SessionPropertyName.MatchOffset) + " dB");
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.Range, _sessionConfig.GetPropertyValue(SessionPropertyName.Range));
            _digitalDisplayPanel.ProcessLimitWarnings(_sessionConfig.Limits);
        }

        /// <summary>
        /// The base handler runs first. After that, each case brings the calculator, menus and
        /// panels in line with the property value, whatever set it, such as a dialog, a loaded
        /// configuration or a handler here.
        /// </summary>
        protected override void SessionPropertyChangedHandler(SessionProperty property)
        {
            base.SessionPropertyChangedHandler(property);

            switch (property.Name)
            {
                case SessionPropertyName.SessionName:
                    //Update GUI
                    this.Text = SensorType + " " + DALVETO.Sensor.ResourceManager.GetString("PowerSensor.Text") + " - \"" + property.Value + "\"";
                    break;
                case SessionPropertyName.InputOffset:
                    //Update GUI
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.InputOffset, property.Value + " dB");
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.MatchOffset:
                    //Update GUI
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.MatchOffset, property.Value + " dB");
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.Range:
                    // The range is compared as text with the enum name, so any value other than
                    // "Auto" is treated as Full. Auto-scaling is switched on all three panels,
                    // then the scales are rebuilt.
                    if (property.Value.Equals(MeterRange.Auto.ToString()))
                    {
                        FormUtilities.MutexCheckMenuItem(rangeAutoToolStripMenuItem, rangeToolStripMenuItem);
                    }
                    else
                    {
                        FormUtilities.MutexCheckMenuItem(rangeFullToolStripMenuItem, rangeToolStripMenuItem);
                    }
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.Range, property.Value);
                    _digitalDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    _analogDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    _chartDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.SmoothingEnabled:
                    //Update Calculator
                    _calculator.SmoothingEnabled = bool.Parse(property.Value);
                    smoothingEnabledToolStripMenuItem.Checked = bool.Parse(property.Value);
                    break;
                case SessionPropertyName.SmoothingSampleCount:
                    //Update Calculator
                    _calculator.SmoothingSampleCount = int.Parse(property.Value);
                    break;
                case SessionPropertyName.RelativeReferenceEnabled:
                    //Update Calculator
                    _calculator.RelativeReferenceEnabled = bool.Parse(property.Value);
                    //Update GUI
                    relativeReferenceEnabledToolStripMenuItem.Checked = bool.Parse(property.Value);
                    break;
                case SessionPropertyName.RelativeReference:
                    //Update Calculator
                    _calculator.RelativeReference = double.Parse(property.Value);
                    break;
                case SessionPropertyName.LoggingEnabled:
                    // When the log directory does not exist, the preferences dialog opens first so
                    // one can be chosen. Each time logging turns on, a new SessionLogger is
                    // created from the sensor and configuration; turning it off only changes the
                    // label.
                    if (!Directory.Exists(SessionLogger.LogDirectory))
                    {
                        //Prompt the user to select the session logging directory in preferences.
                        new frmPreferences().ShowDialog(this);
                    }
                    //Update GUI
                    enableDataLoggingToolStripMenuItem.Checked = bool.Parse(property.Value);
                    //Update Logger
                    if (bool.Parse(property.Value))
                    {
                        lblLoggingStatus.Text = DALVETO.Sensor.ResourceManager.GetString("LoggingOn.Text");
                        _sessionLogger = SessionLogger.Create(_sensor, _sessionConfig);
                    }
                    else
                    {
                        lblLoggingStatus.Text =DALVETO.Sensor.ResourceManager.GetString("LoggingOff.Text");
                    }
                    lblLoggingStatus.ForeColor = bool.Parse(property.Value) ? Color.Blue : Color.Black;
                    break;
                case SessionPropertyName.Measurement:
                    // A measurement set from outside reaches the UI by clicking the matching menu
                    // item. That item's handler writes the property back with events off, so this
                    // case does not fire a second time. Values other than the three listed are
                    // ignored.
                    Measurement measurement = (Measurement)EnumUtils.Parse(typeof(Measurement), property.Value);
                    switch (measurement)
                    {
                        case Measurement.ForwardAverage:
                            forwardAverageToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.ReflectedAverage:
                            reflectedAverageToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.Match:
                            matchToolStripMenuItem.PerformClick();
                            break;
                    }
                    break;
                case SessionPropertyName.Units:
                    // Any units value other than "Watts" is treated as dBm.
                    if (property.Value.Equals(MeasurementUnits.Watts.ToString()))
                    {
                        wattsToolStripMenuItem.PerformClick();
                    }
                    else
                    {
                        dBmToolStripMenuItem.PerformClick();
                    }
                    break;
                case SessionPropertyName.MatchMeasurement:
                    // Same click-through approach as the Measurement case, for the five match
                    // units; other values are ignored.
                    Measurement matchMeasurement = (Measurement)EnumUtils.Parse(typeof(Measurement), property.Value);
                    switch (matchMeasurement)
                    {
                        case Measurement.VSWR:
                            VSWRToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.ReturnLoss:
                            returnLossDecibelToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.Rho:
                            rhoToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.ReflectedPercentage:
                            reflectedToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.MatchEfficiency:
                            efficiencyToolStripMenuItem.PerformClick();
                            break;
                    }
                    break;
                // These properties need no action on this form.
                case SessionPropertyName.FowardReflectedScaleRatioEnabled:
                    break;
                case SessionPropertyName.LoggingSamplingInterval:
                    break;
                case SessionPropertyName.LoggingFormat:
                    break;
                case SessionPropertyName.LoggingTriggerMeasurement:
                    break;
                case SessionPropertyName.LoggingTriggerValue:
                    break;
                case SessionPropertyName.LoggingEvent:
                    break;
                case SessionPropertyName.DutyCycle:
                    break;
                case SessionPropertyName.Filter:
                    break;
            }
        }

        /// <summary>
        /// After the base handles the limit change, each display panel is given the changed limit.
        /// </summary>
        protected override void SensorLimitChangedHandler(SensorLimit limit)
        {
            base.SensorLimitChangedHandler(limit);
            _digitalDisplayPanel.UpdateLimit(limit);
            _analogDisplayPanel.UpdateLimit(limit);
            _chartDisplayPanel.UpdateLimit(limit);
        }
        #endregion
    }
}

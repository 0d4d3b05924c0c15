/*
 * Runs one window for a power sensor, either driving a live sensor or replaying a saved log. The
 * log constructor leaves _sensor null, so most handlers return early and the form becomes a
 * read-only viewer; the sensor constructor casts the sensor to PowerSensor5011 and loads the
 * session defaults. The hidden menu items hold the actions: side buttons and picture boxes are
 * wired to the same handlers, and the Range, Smoothing and Relative buttons copy a submenu into a
 * context menu whose clicks are dispatched by method name. User choices are written to
 * _sessionConfig, and SessionPropertyChangedHandler then applies them to the calculator, menu
 * checks and the three display panels. The Shown handler sets _sessionReady before sending the
 * sensor configuration, then starts streaming or loads the log.
 */
using System;
using System.Windows.Forms;
using System.IO;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using DALVETO.UI;

namespace DALVETO.UI.Forms
{
    public partial class frmPowerSensor5011 : frmPowerSensor
    {
        #region Declarations
        /// <summary>
        /// Upper limit, in microwatts, on the forward power the zero handler accepts without a
        /// warning. A reading that scales to 5 µW passes. A reading of 12 µW, or one scaled to any
        /// unit other than microwatts, asks the user to confirm.
        /// </summary>
        private const int MICROWATTS_REQUIRED_FOR_ZERO = 7;
        /// <summary>
        /// Fixed meter bounds used by UpdateMeasurementScales. By dBm = 10·log10(P / 1 mW), 0.00001
        /// W is -20 dBm and 0.01 W is +10 dBm, so the watts pair and the dBm pair below cover the
        /// same power window.
        /// </summary>
        private const double FORWARD_AVERAGE_METER_SCALE_WATTS_MIN = 0.00001;
        private const double FORWARD_AVERAGE_METER_SCALE_WATTS_MAX = 0.01;
        private const double FORWARD_AVERAGE_METER_SCALE_DBM_MIN = -20;
        private const double FORWARD_AVERAGE_METER_SCALE_DBM_MAX = 10;

        /// <summary>
        /// Set only by the live-sensor constructor and null for log playback; the null checks in
        /// the handlers depend on this.
        /// </summary>
        private PowerSensor5011 _sensor;
        /// <summary>
        /// Passed to FormUtilities.SelectButton so that selecting Watts or dBm deselects the other,
        /// in step with the checked menu item.
        /// </summary>
        private Button[] _powerUnitsButtonGroup;
        /// <summary>
        /// The four bottom tab buttons; selecting one deselects the rest while its side panel is
        /// brought to the front.
        /// </summary>
        private Button[] _bottomButtonGroup;
        /// <summary>
        /// Rows shown by the digital panel only; built in InitializeDisplayPanels and refreshed on
        /// every digital update.
        /// </summary>
        private DetailsTable _digitalDisplayPanelDetails;
        #endregion

        #region Constructors/Destructors
        /// <summary>
        /// Builds a playback form over a saved log. The log itself is not read here: the Shown
        /// handler processes it once the form is visible.
        /// </summary>
        public frmPowerSensor5011(SensorLog logInfo)
            : base(logInfo)
        {
            // Must run before anything else so that the designer fields used below exist.
            InitializeComponent();

            // Disable the Save Data button so users cant try to log when showing a log file.
            this.fileToolStripMenuItem.Enabled = this.btnFile.Enabled = false;

            // Group the unit buttons together so they are mutually exclusive
            _powerUnitsButtonGroup = new Button[] 
            {
                btnWatts,
                btnDecibelMilliWatts
            };

            // Group the bottom buttons so they are mutually exclusive
            _bottomButtonGroup = new Button[] 
            {
                btnUnits,
                btnConfigure,
                btnAmplitude,
                btnFile
            };

            // Created before InitializeDisplayPanels and before any display update, because the
            // Update*Display overrides cast _calculator to PowerSensor5011Calculator.
            _calculator = new PowerSensor5011Calculator(_sessionConfig);
            this.InitializeDisplayPanels();

            // Display information for log
            this.lblSensorName.Text = string.Format(ResourceManager.GetString("SensorSerialNumber.Text"), logInfo.SerialNumber);
            // The header shows the log's creation time instead of the clock; the one argument is
            // formatted twice, as a long time and then as a short weekday, day, month and year.
            this.lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", logInfo.CreationDate);
        }

        /// <summary>
        /// Builds a live form; the cast below throws InvalidCastException if the sensor passed in
        /// is not a PowerSensor5011.
        /// </summary>
        public frmPowerSensor5011(PowerSensor sensor)
            : base(sensor)
        {
            InitializeComponent();

            // Group the unit buttons together so they are mutually exclusive
            _powerUnitsButtonGroup = new Button[] 
            {
                btnWatts,
                btnDecibelMilliWatts
            };

            // Group the bottom buttons so they are mutually exclusive
            _bottomButtonGroup = new Button[] 
            {
                btnUnits,
                btnConfigure,
                btnAmplitude,
                btnFile
            };

            // Kept so the 5011 members (ZeroCalibrate, VoltageError, TempChange, IsStreamingData
            // and others) can be reached without casting again.
            _sensor = (PowerSensor5011)sensor;
            _calculator = new PowerSensor5011Calculator(_sessionConfig);
            this.InitializeDisplayPanels();

            // Runs after the calculator and panels exist; the override turns session events off
            // around the base initialization.
            this.InitializeSessionConfiguration();

            this.lblSensorName.Text = string.Format(ResourceManager.GetString("SensorSerialNumber.Text"), _sensor.SerialNumber);
            this.lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", DateTime.Now);
            // Gives a first status text; connection changes, zero completion and sensor warnings
            // replace it later.
            this.lblStatus.Text = FormatSensorStatusString();

            // Watts starts selected, matching the designer's checked Watts menu item.
            FormUtilities.SelectButton(btnWatts);
        }
        #endregion

        #region PowerSensor Abstract Methods Implementation
        /// <summary>
        /// Fills the bar to its maximum before the modal message box, so it shows as complete while
        /// the box waits. Afterwards the bar is hidden and the status text is rebuilt without the
        /// zeroing note.
        /// </summary>
        protected override void OnZeroCalibrationComplete(PowerSensor.ZeroCalibrationStatus status)
        {
            this.zeroCalibrationProgressBar.Value = this.zeroCalibrationProgressBar.Maximum;

            MessageBox.Show(this, ResourceManager.GetString("ZeroCalibrationComplete.Text"), ResourceManager.GetString("ZeroCalibrationComplete.Caption"));

            this.zeroCalibrationProgressBar.Visible = false;
            this.lblStatus.Text = FormatSensorStatusString();

            // We need to reset the TEMP flag handling so if we heat up or cool down 
            // the temp change will be handled again.
            this._tempChangedFlagHandled = false;

        }

        /// <summary>
        /// The base handling runs first, then the status text is refreshed. On a disconnect the
        /// Hold handler runs as well, so the buttons, menu checks and streaming label show the held
        /// state and DataTimer stops.
        /// </summary>
        protected override void OnConnectionStatusChanged(PowerSensor.ConnectionStatus status)
        {
            base.OnConnectionStatusChanged(status);
            this.lblStatus.Text = FormatSensorStatusString();

            // If the sensor is disconnected, then stop data streaming
            if (status == PowerSensor.ConnectionStatus.Disconnected)
            {
                // Called directly instead of through btnHold; the handler ignores its sender, so
                // null is enough.
                this.holdToolStripMenuItem_Click(null, new EventArgs());
            }
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// Hides the menu strip at run time and leaves it visible in the designer, so the buttons
        /// are the visible controls. The menu items stay in place as the handlers those buttons
        /// call.
        /// </summary>
        private void frmPowerSensor5011_Load(object sender, EventArgs e)
        {
            if (!DesignMode)
            {
                this.sensorMenuStrip.Visible = false;
            }

            // Raises btnAmplitude_Click, so Amplitude is the side panel selected at start.
            this.btnAmplitude.PerformClick();

        }

        /// <summary>
        /// Passes the same FormClosingEventArgs on, which lets OnSessionClosing cancel the close
        /// through e.Cancel.
        /// </summary>
        private void frmPowerSensor5011_FormClosing(object sender, FormClosingEventArgs e)
        {
            OnSessionClosing(this, e);
        }

        /// <summary>
        /// Steps are ordered here. _sessionReady is set first, because UpdateSensorConfiguration
        /// does nothing while it is false. A live sensor then gets its configuration and starts
        /// streaming through btnRun. A log is processed and shown in the panel that suits its type.
        /// </summary>
        private void frmPowerSensor5011_Shown(object sender, EventArgs e)
        {
            if (_sensor != null)
            {
                // Show the sensor reminder to the user
                MessageUtil.CheckShow(this, this.Text + ": " + SensorDatabase.GetMessage(SensorType, "Reminder"), ResourceManager.GetString("Reminder.Text"));
            }

            // From this point on, session property events can be handled.
            this._sessionReady = true;


            // If a session configuration has not been applied yet, 
            // then we need to go ahead and read the current sensor configuration.
            if (!this._sessionConfigApplied)
            {
                // Without an applied session configuration, ForwardAverage is set on the session
                // and on all three panels, which also resets max hold and scales.
                this.UpdateMeasurementDisplay(Measurement.ForwardAverage);
            }

            // Returns at once for log playback, since _sensor is null.
            UpdateSensorConfiguration();


            if (_sensor != null)
            {
                // Start the data streaming process going automatically.
                btnRun.PerformClick();
            }
            else if (_sensorLog != null)
            {
                // Refresh repaints now, so the loading text is visible while ProcessSensorLog runs
                // on the UI thread.
                this.lblStatus.Text = ResourceManager.GetString("LoadingSensorLog.Text");
                this.Refresh();

                ProcessSensorLog(_sensorLog);

                // Turn on the display panels with log data
                switch (_sensorLog.LogType)
                {
                    // A continuous log is shown on the chart. Auto-scroll is turned off and
                    // FitData fits the view to all the loaded points.
                    case SessionLogType.Log:

                        // After setting up details and activating buttons, we want to simulate a chart click.
                        // This will make the chart display visible.
                        this.chartToolStripMenuItem_Click(null, new EventArgs());

                        this._chartDisplayPanel.AutoScroll = false;
                        this._chartDisplayPanel.FitData();

                        break;

                    // A single-record snapshot is shown on the digital display.
                    case SessionLogType.Snapshot:

                        // After setting up details and activating buttons, we want to simulate a digital meter click.
                        // This will make the digital display visible.
                        this.digitalToolStripMenuItem_Click(null, new EventArgs());

                        break;
                }

                // Clears the loading text once the log is processed and a panel is chosen.
                this.lblStatus.Text = "";
            }

        }

        /// <summary>
        /// The context menu is rebuilt on each side-button click. The dispatcher handler is
        /// detached from every item before the strip is emptied, and the next
        /// DropDownMenuToContextMenu call attaches it again.
        /// </summary>
        private void sideButtonsMenuStrip_Closing(object sender, ToolStripDropDownClosingEventArgs e)
        {
            // Unsubscribe from the click events if we are going to clear the strip out.
            foreach (ToolStripItem item in this.sideButtonsMenuStrip.Items)
            {
                item.Click -= DynamicToolStripMenuItem_Click;
            }

            this.sideButtonsMenuStrip.Items.Clear();
        }

        /// <summary>
        /// Routes a click on a copied context-menu item to the matching menu handler by name. It
        /// takes the first instance method whose name starts with the item's Name plus "_Click", so
        /// an item named "rangeAutoToolStripMenuItem" reaches rangeAutoToolStripMenuItem_Click. If
        /// no method matches, nothing runs, so copied items must keep the Name of the items they
        /// came from.
        /// </summary>
        private void DynamicToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Dynamically call the right function.
            ToolStripMenuItem sendingMenuItem = (ToolStripMenuItem)sender;
            // NonPublic is needed because every handler in this form is private; Public also
            // brings in inherited public methods, which are searched in the same loop.
            foreach (System.Reflection.MethodInfo method in this.GetType().GetMethods(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic))
            {
                if (method.Name.StartsWith(sendingMenuItem.Name + "_Click"))
                {
                    // Runs the handler with the original sender and args and stops after the first
                    // match; an exception thrown by the handler arrives wrapped in
                    // TargetInvocationException.
                    method.Invoke(this, new object[] { sender, e });
                    return;
                }

            }
        }

        /// <summary>
        /// Works on the whole MDI parent, so MdiParent must be set. Entering full screen hides the
        /// parent, removes its border, maximizes it, shows it again and then maximizes this child.
        /// Leaving restores a sizable border and a normal child window but does not change the
        /// parent's window state.
        /// </summary>
        private void fullscreenModeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.fullscreenModeToolStripMenuItem.Checked = !this.fullscreenModeToolStripMenuItem.Checked;
            if (this.fullscreenModeToolStripMenuItem.Checked)
            {
                this.MdiParent.Visible = false;
                this.MdiParent.FormBorderStyle = FormBorderStyle.None;
                this.MdiParent.WindowState = FormWindowState.Maximized;
                this.MdiParent.Visible = true;

                this.WindowState = FormWindowState.Maximized;
            }
            else
            {
                this.MdiParent.FormBorderStyle = FormBorderStyle.Sizable;
                this.WindowState = FormWindowState.Normal;
            }
        }

        /// <summary>
        /// Shows or hides all six button panels together, then resizes the three display panels by
        /// fixed amounts. Hiding grows them by the units panel's width and the bottom panel's
        /// height, and showing shrinks them by the same amounts. With a 120-pixel side panel and a
        /// 40-pixel bottom panel, a 600×400 display becomes 720×440 and then 600×400 again. Because
        /// the changes are relative, shows and hides must alternate.
        /// </summary>
        private void showHideButtonsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.showHideButtonsToolStripMenuItem.Checked = !this.showHideButtonsToolStripMenuItem.Checked;

            // Hide/show the button panels
            this.pnlBottom.Visible = this.showHideButtonsToolStripMenuItem.Checked;
            this.pnlUnitsButtonGroup.Visible = this.showHideButtonsToolStripMenuItem.Checked;
            this.pnlConfigureButtonGroup.Visible = this.showHideButtonsToolStripMenuItem.Checked;
            this.pnlAmplitudeButtonGroup.Visible = this.showHideButtonsToolStripMenuItem.Checked;
            this.pnlFileButtonGroup.Visible = this.showHideButtonsToolStripMenuItem.Checked;
            this.pnlDisplayStyle.Visible = this.showHideButtonsToolStripMenuItem.Checked;

            // The center panels should resize to match the window.
            if (this.showHideButtonsToolStripMenuItem.Checked)
            {
                // The units panel's width is used for every side group, so all side groups need to
                // share that width for the panels to fit.
                this._chartDisplayPanel.Width -= this.pnlUnitsButtonGroup.Width;
                this._chartDisplayPanel.Height -= this.pnlBottom.Height;

                this._digitalDisplayPanel.Width -= this.pnlUnitsButtonGroup.Width;
                this._digitalDisplayPanel.Height -= this.pnlBottom.Height;

                this._analogDisplayPanel.Width -= this.pnlUnitsButtonGroup.Width;
                this._analogDisplayPanel.Height -= this.pnlBottom.Height;
            }
            else
            {
                this._chartDisplayPanel.Width += this.pnlUnitsButtonGroup.Width;
                this._chartDisplayPanel.Height += this.pnlBottom.Height;

                this._digitalDisplayPanel.Width += this.pnlUnitsButtonGroup.Width;
                this._digitalDisplayPanel.Height += this.pnlBottom.Height;

                this._analogDisplayPanel.Width += this.pnlUnitsButtonGroup.Width;
                this._analogDisplayPanel.Height += this.pnlBottom.Height;
            }
        }

        /// <summary>
        /// Sets the same details visibility on all three panels, so switching display style keeps
        /// the choice.
        /// </summary>
        private void showHideDetailsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.showHideDetailsToolStripMenuItem.Checked = !this.showHideDetailsToolStripMenuItem.Checked;

            // Show/hide the details on every display.
            this._digitalDisplayPanel.ShowDetails = this.showHideDetailsToolStripMenuItem.Checked;
            this._analogDisplayPanel.ShowDetails = this.showHideDetailsToolStripMenuItem.Checked;
            this._chartDisplayPanel.ShowDetails = this.showHideDetailsToolStripMenuItem.Checked;
        }

        /// <summary>
        /// Display style is chosen by z-order. The chosen panel is brought in front of the other
        /// two, which stay in place underneath. The menu check and the single-line border on the
        /// picture box mark the current style. The picture box click and the Shown handler also
        /// call this method.
        /// </summary>
        private void digitalToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(this.digitalToolStripMenuItem, this.displayStyleToolStripMenuItem);


            this.btnShowAnalog.BorderStyle = BorderStyle.None;
            this.btnShowDigital.BorderStyle = BorderStyle.FixedSingle;
            this.btnShowChart.BorderStyle = BorderStyle.None;

            this._digitalDisplayPanel.BringToFront();
        }

        /// <summary>
        /// Same z-order switch as the digital handler, for the analog panel.
        /// </summary>
        private void analogToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(this.analogToolStripMenuItem, this.displayStyleToolStripMenuItem);

            this.btnShowAnalog.BorderStyle = BorderStyle.FixedSingle;
            this.btnShowDigital.BorderStyle = BorderStyle.None;
            this.btnShowChart.BorderStyle = BorderStyle.None;

            this._analogDisplayPanel.BringToFront();

        }

        /// <summary>
        /// Same z-order switch as the digital handler, for the chart panel; also called for logs of
        /// the Log type.
        /// </summary>
        private void chartToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(this.chartToolStripMenuItem, this.displayStyleToolStripMenuItem);

            this.btnShowAnalog.BorderStyle = BorderStyle.None;
            this.btnShowDigital.BorderStyle = BorderStyle.None;
            this.btnShowChart.BorderStyle = BorderStyle.FixedSingle;

            this._chartDisplayPanel.BringToFront();
        }

        /// <summary>
        /// Shared by the menu item and btnWatts, and reached through PerformClick when the session
        /// Units property changes. The menu check and the button state are set first, then
        /// UpdatePowerUnits stores the units and rescales the displays.
        /// </summary>
        private void wattsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(this.wattsToolStripMenuItem, this.powerUnitsToolStripMenuItem);
            FormUtilities.SelectButton(this.btnWatts, this._powerUnitsButtonGroup);

            this.UpdatePowerUnits(MeasurementUnits.Watts);
        }

        /// <summary>
        /// Counterpart of the Watts handler, selecting dBm in both the menu and the button group.
        /// </summary>
        private void dBmToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(this.dBmToolStripMenuItem, this.powerUnitsToolStripMenuItem);
            FormUtilities.SelectButton(this.btnDecibelMilliWatts, this._powerUnitsButtonGroup);


            this.UpdatePowerUnits(MeasurementUnits.DecibelMilliWatts);
        }

        /// <summary>
        /// Only stores the value. The menu check, the panels' AutoScale and the scales follow from
        /// the Range case in SessionPropertyChangedHandler. It is usually reached through the
        /// context menu dispatcher.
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
        /// Asks for an offset in decibels between 0 and 100, starting from the current value; a
        /// null result means the dialog was cancelled. The number is passed through CoerceToDBM in
        /// the units the dialog returns and stored as text; the InputOffset change handler then
        /// updates the digital detail and rescales.
        /// </summary>
        private void inputOffsetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ValueUnitsPair result = dlgInput.GetNumber(this, ResourceManager.GetString("SetInputOffset.Caption"), ResourceManager.GetString("SetInputOffset.Text"), MeasurementUnits.Decibel, 0, 100, _sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));

            if (result != null)
            {
                _sessionConfig.SetProperty(SessionPropertyName.InputOffset, PowerSensorCalculator.CoerceToDBM(result.Value, result.Units).ToString());
            }
        }


        /// <summary>
        /// Zero calibration flow. It stops without a sensor or while zeroing is already running,
        /// then asks for confirmation and warns if forward power is too high. Streaming is held,
        /// calibration starts, and the progress bar is shown. HandleClockTimerTick advances the bar
        /// until OnZeroCalibrationComplete fills and hides it.
        /// </summary>
        private void zeroToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor == null)
            {
                return;
            }

            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            if (MessageUtil.CheckShow(this, ResourceManager.GetString("ZeroCalibration2.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // Now warn user if the power is higher than max
                SensorRecord record = _sensor.CurrentRecord;
                // The power is judged in whatever unit ScaleWatts returns. A result of 5 µW skips
                // the warning, while 20 µW, or any result in mW or W, shows the warning with both
                // the reading and the 7 µW limit.
                ValueUnitsPair scaleWatts = PowerSensorCalculator.ScaleWatts(record.ForwardPower);

                if (scaleWatts.Units != MeasurementUnits.MicroWatts || scaleWatts.Value > MICROWATTS_REQUIRED_FOR_ZERO)
                {
                    DialogResult res = MessageBox.Show(this, string.Format(ResourceManager.GetString("ZeroCalibration4.Text"), scaleWatts, MICROWATTS_REQUIRED_FOR_ZERO), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                    if (res == DialogResult.No)
                    {
                        return;
                    }
                }

                // Streaming is stopped before zeroing and is not restarted here or on completion,
                // so the user presses Run again afterwards.
                if (this._sensor.IsStreamingData)
                {
                    // If we are running the data, we need to hold, do the 
                    // zero calibration and start the data over.
                    holdToolStripMenuItem_Click(null, new EventArgs());
                }

                // The result is cast to byte and zero counts as success; any other code shows the
                // failure message and leaves the progress bar hidden.
                if ((byte)_sensor.ZeroCalibrate() == 0)
                {
                    this.lblStatus.Text = FormatSensorStatusString(ResourceManager.GetString("ZeroCalibrating.Text"));
                    // The bar starts at its minimum each time, so a second zero does not continue
                    // from the last one.
                    zeroCalibrationProgressBar.Value = zeroCalibrationProgressBar.Minimum;
                    zeroCalibrationProgressBar.Visible = true;
                }
                else
                {
                    MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration3.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// The check flips first and its new state is stored as lowercase "true" or "false"; the
        /// change handler parses it back with Boolean.Parse and sets the calculator.
        /// </summary>
        private void smoothingEnabledToolStripMenuItem_Click(object sender, EventArgs e)
        {
            smoothingEnabledToolStripMenuItem.Checked = !smoothingEnabledToolStripMenuItem.Checked;
            _sessionConfig.SetProperty(SessionPropertyName.SmoothingEnabled, smoothingEnabledToolStripMenuItem.Checked.ToString().ToLower());
        }

        private void specifyNumberOfReadingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Asks for a window of 2 to 100 readings. The int cast truncates, so an entry of 7.9
            // is stored as "7", and the change handler parses it with Int32.Parse.
            ValueUnitsPair result = dlgInput.GetNumber(this, ResourceManager.GetString("SetSmoothingWindow.Caption"), ResourceManager.GetString("SetSmoothingWindow.Text"), MeasurementUnits.None, 2, 100, _sessionConfig.GetPropertyValue(SessionPropertyName.SmoothingSampleCount));
            if (result != null)
            {
                int val = (int)result.Value;
                _sessionConfig.SetProperty(SessionPropertyName.SmoothingSampleCount, val.ToString());
            }
        }

        /// <summary>
        /// Same toggle pattern as smoothing; the change handler passes the parsed flag to the
        /// calculator and resets the menu check.
        /// </summary>
        private void relativeReferenceEnabledToolStripMenuItem_Click(object sender, EventArgs e)
        {
            relativeReferenceEnabledToolStripMenuItem.Checked = !relativeReferenceEnabledToolStripMenuItem.Checked;
            _sessionConfig.SetProperty(SessionPropertyName.RelativeReferenceEnabled, relativeReferenceEnabledToolStripMenuItem.Checked.ToString().ToLower());
        }

        private void specifyReferenceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Asks for a reference between 0 and 120 with Watts as the default unit. The value is
            // converted by CoerceToWatts and stored as text, which the change handler reads back
            // with Double.Parse under the same culture.
            ValueUnitsPair result = dlgInput.GetNumber(this, ResourceManager.GetString("SetRelativeReference.Caption"), ResourceManager.GetString("SetRelativeReference.Text"), MeasurementUnits.Watts, 0, 120, _sessionConfig.GetPropertyValue(SessionPropertyName.RelativeReference));

            if (result != null)
            {
                _sessionConfig.SetProperty(SessionPropertyName.RelativeReference, PowerSensorCalculator.CoerceToWatts(result.Value, result.Units).ToString());
            }
        }

        /// <summary>
        /// Starts streaming only when a connected sensor is not already streaming, so repeated Run
        /// clicks do nothing. It refuses while zeroing or when the sensor reports a voltage error.
        /// Buttons, menu checks and the blue status label are set before DataTimer and the sensor
        /// stream start.
        /// </summary>
        private void runToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor == null || !_sensor.IsConnected() || _sensor.IsStreamingData)
            {
                return;
            }

            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            if (_sensor.VoltageError)
            {
                MessageBox.Show(this, ResourceManager.GetString("LowSensorVoltageError.Text"), ResourceManager.GetString("LowSensorVoltageError.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            FormUtilities.SelectButton(btnRun);
            FormUtilities.DeselectButton(btnHold);

            runToolStripMenuItem.Checked = true;
            holdToolStripMenuItem.Checked = false;

            this.lblStreamingStatus.Text = ResourceManager.GetString("DataStreamOn.Text");
            this.lblStreamingStatus.ForeColor = System.Drawing.Color.Blue;

            DataTimer.Start();

            _sensor.StartDataStream();
        }

        /// <summary>
        /// Performs every hold step even if the sensor is not streaming: buttons, checks, black
        /// status label, DataTimer stop and StopDataStream. Disconnects, voltage errors, zeroing
        /// and configuration sends all reuse it.
        /// </summary>
        private void holdToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor == null)
            {
                return;
            }

            FormUtilities.SelectButton(btnHold);
            FormUtilities.DeselectButton(btnRun);

            holdToolStripMenuItem.Checked = true;
            runToolStripMenuItem.Checked = false;

            this.lblStreamingStatus.Text = ResourceManager.GetString("DataStreamOff.Text");
            this.lblStreamingStatus.ForeColor = System.Drawing.Color.Black;

            DataTimer.Stop();

            _sensor.StopDataStream();

        }

        /// <summary>
        /// Toggles max hold on the digital and analog panels only; the chart's max-hold state is
        /// not changed here. The toggle is refused while the sensor is zeroing.
        /// </summary>
        private void maxHoldToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor == null)
            {
                return;
            }


            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            maxHoldToolStripMenuItem.Checked = !maxHoldToolStripMenuItem.Checked;
            if (maxHoldToolStripMenuItem.Checked)
            {
                FormUtilities.SelectButton(btnMaxHold);
            }
            else
            {
                FormUtilities.DeselectButton(btnMaxHold);
            }

            this._digitalDisplayPanel.MaxHoldEnabled = maxHoldToolStripMenuItem.Checked;
            this._analogDisplayPanel.MaxHoldEnabled = maxHoldToolStripMenuItem.Checked;
        }

        /// <summary>
        /// The limits dialog edits the same session configuration, passed by reference, and is
        /// shown modally.
        /// </summary>
        private void limitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmLimits frm = new frmLimits(ref _sessionConfig);
            frm.ShowDialog(this);
        }

        /// <summary>
        /// Same pattern as the limits dialog, for the logging settings.
        /// </summary>
        private void loggingSettingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmLoggingSettings frm = new frmLoggingSettings(ref _sessionConfig);
            frm.ShowDialog(this);

        }

        /// <summary>
        /// Saves the current record with the session configuration; nothing happens before any data
        /// has arrived.
        /// </summary>
        private void quickSaveDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.CurrentSensorData != null)
            {
                this._sessionLogger.SaveSingleRecord(CurrentSensorData, this._sessionConfig);
            }
        }

        /// <summary>
        /// Copy is called on the current record before the label prompt opens. Cancelling the
        /// prompt returns null and nothing is saved.
        /// </summary>
        private void labelSaveDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.CurrentSensorData != null)
            {
                SensorRecord record = this.CurrentSensorData.Copy();

                string label = dlgInput.GetText(this, ResourceManager.GetString("LabelAndSaveData.Caption"), ResourceManager.GetString("LabelAndSaveData.Text"));

                if (label != null)
                {
                    this._sessionLogger.SaveSingleRecord(record, this._sessionConfig, label);
                }
            }
        }

        /// <summary>
        /// CheckOnClick has already flipped Checked before this runs, so the value stored is the
        /// new state. The LoggingEnabled case in SessionPropertyChangedHandler then creates the
        /// logger and updates the label.
        /// </summary>
        private void enableDataLoggingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this._sessionConfig.SetProperty(SessionPropertyName.LoggingEnabled, enableDataLoggingToolStripMenuItem.Checked.ToString().ToLower());
        }

        /// <summary>
        /// Only a live sensor has details to show; in log playback the click does nothing.
        /// </summary>
        private void aboutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor != null)
            {
                frmAboutSensor frm = new frmAboutSensor(this._sensor);
                frm.ShowDialog(this);
            }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// The side button panels share one spot on the form, and bringing one to the front is what
        /// makes it the visible group.
        /// </summary>
        private void btnUnits_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(this.btnUnits, _bottomButtonGroup);

            this.pnlUnitsButtonGroup.BringToFront();
        }

        private void btnConfigure_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(this.btnConfigure, _bottomButtonGroup);

            this.pnlConfigureButtonGroup.BringToFront();
        }

        /// <summary>
        /// Same pattern for the Amplitude group; the Load handler selects it at start.
        /// </summary>
        private void btnAmplitude_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(this.btnAmplitude, _bottomButtonGroup);

            this.pnlAmplitudeButtonGroup.BringToFront();
        }

        private void btnFile_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(this.btnFile, _bottomButtonGroup);

            this.pnlFileButtonGroup.BringToFront();
        }

        /// <summary>
        /// Compares the logging format and folder from before and after the logging-only
        /// preferences dialog, and shows the restart notice only when logging is enabled and either
        /// one changed. Boolean.Parse throws unless the stored LoggingEnabled value reads as true
        /// or false.
        /// </summary>
        private void btnLogFolder_Click(object sender, EventArgs e)
        {
            // Store logging settings before showing preferences so we know if they changed.
            string oldLoggingFormat = DALVETO.Properties.Settings.Default.LoggingFormat;
            string oldLoggingDirectory = DALVETO.Properties.Settings.Default.LogDirectory;

            frmPreferences frm = new frmPreferences(_sessionConfig);
            frm.DisplayMode = frmPreferences.DisplayModeEnum.LoggingOnly;
            frm.ShowDialog(this);

            // If the logging setting or the directory is changed while the session is running, 
            // then warn the user that the session needs to be restarted for them to take place.
            if (Boolean.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEnabled)) &&
               (!oldLoggingFormat.Equals(DALVETO.Properties.Settings.Default.LoggingFormat) || 
               !oldLoggingDirectory.Equals(DALVETO.Properties.Settings.Default.LogDirectory)))
            {
                MessageBox.Show(this, ResourceManager.GetString("LoggingUpdatedRestartRequired.Text"), ResourceManager.GetString("LoggingUpdated.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private void btnMeterRange_Click(object sender, EventArgs e)
        {
            // While the context menu is open, a second side-button click is ignored, so the strip
            // is not rebuilt while it is on screen.
            if (this.sideButtonsMenuStrip.Visible)
            {
                return;
            }

            // Copies the Range submenu into the context menu, with the name-based dispatcher as
            // each item's click handler.
            FormUtilities.DropDownMenuToContextMenu(ref rangeToolStripMenuItem, new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);

            // A negative x offset equal to the menu's width places it to the left of the button: a
            // 150-pixel menu starts at x = -150, so its right edge meets the button's left edge.
            this.sideButtonsMenuStrip.Show(this.btnMeterRange, -this.sideButtonsMenuStrip.Width, 0);

        }

        /// <summary>
        /// The side Zero button reuses the menu handler and its checks.
        /// </summary>
        private void btnZero_Click(object sender, EventArgs e)
        {
            this.zeroToolStripMenuItem_Click(sender, e);
        }

        private void btnSmoothing_Click(object sender, EventArgs e)
        {
            if (this.sideButtonsMenuStrip.Visible)
            {
                return;
            }

            // Same context-menu build as Range, for the smoothing submenu.
            FormUtilities.DropDownMenuToContextMenu(ref smoothingToolStripMenuItem, new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);

            this.sideButtonsMenuStrip.Show(this.btnSmoothing, -this.sideButtonsMenuStrip.Width, 0);
        }

        private void btnRelative_Click(object sender, EventArgs e)
        {
            if (this.sideButtonsMenuStrip.Visible)
            {
                return;
            }

            // Same context-menu build as Range, for the relative reference submenu.
            FormUtilities.DropDownMenuToContextMenu(ref relativeReferenceToolStripMenuItem, new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);

            this.sideButtonsMenuStrip.Show(this.btnRelative, -this.sideButtonsMenuStrip.Width, 0);
        }

        /// <summary>
        /// Stores the units and applies them to the three displays. The Units case in
        /// SessionPropertyChangedHandler calls PerformClick back into the unit handlers, which call
        /// this method, so with events left on this write would lead back here.
        /// </summary>
        private void UpdatePowerUnits(MeasurementUnits units)
        {
            // Update session config - disable events to prevent needlessly invoking the offset processing.
            this._sessionConfig.EventsEnabled = false;
            this._sessionConfig.SetProperty(SessionPropertyName.Units, units);
            this._sessionConfig.EventsEnabled = true;

            // Update displays
            this._digitalDisplayPanel.Units = units;
            this._analogDisplayPanel.Units = units;
            this._chartDisplayPanel.Units = units;

            // Max-hold values are cleared because they were recorded in the old units.
            this._digitalDisplayPanel.ResetMaxHold();
            this._analogDisplayPanel.ResetMaxHold();
            this._chartDisplayPanel.ResetMaxHold();

            // Rescales for the new units and redraws all displays.
            this.UpdateMeasurementScales();
        }


        /// <summary>
        /// Same pattern as UpdatePowerUnits for the primary measurement; events are off only while
        /// the session value is written.
        /// </summary>
        private void UpdateMeasurementDisplay(Measurement measurement)
        {
            // Update session config - disable events to prevent needlessly 
            // invoking the measurement times processing.
            this._sessionConfig.EventsEnabled = false;
            this._sessionConfig.SetProperty(SessionPropertyName.Measurement, measurement);            
            this._sessionConfig.EventsEnabled = true;

            // Update displays            
            this._digitalDisplayPanel.PrimaryMeasurement = measurement;
            this._analogDisplayPanel.PrimaryMeasurement = measurement;
            this._chartDisplayPanel.PrimaryMeasurement = measurement;

            this._digitalDisplayPanel.ResetMaxHold(measurement);
            this._analogDisplayPanel.ResetMaxHold(measurement);
            this._chartDisplayPanel.ResetMaxHold(measurement);
            this.UpdateMeasurementScales();
        }

        /// <summary>
        /// Sends a fixed configuration: dBm units, Average measurement, and zero offset, filter and
        /// CCDF limit, whatever the session's units, offset or smoothing are. It returns without a
        /// sensor or before the form is shown, and refuses while zeroing. A running stream is held
        /// around the send and restarted afterwards.
        /// </summary>
        private void UpdateSensorConfiguration()
        {
            // Send the current session configuration to the sensor.
            if (_sensor == null || !this._sessionReady)
            {
                return;
            }

            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            SensorConfiguration sensorConfiguration = new SensorConfiguration();

            // We always set the units to dBm for 5011 sensors.
            sensorConfiguration.Units = (byte)PowerSensor.PowerUnits.dBm;
            sensorConfiguration.Measurement = (byte)PowerSensor.MeasurementType.Average;
            sensorConfiguration.Offset = 0;
            sensorConfiguration.Filter = 0;
            sensorConfiguration.CCDFLimit = 0;

            // Build the message to show the user to let them know what the current configuration is
            string configMessage = string.Format("{0}:\t{1} ({2})\r\n", 
                    ResourceManager.GetString("Measurement.Text"), 
                    Enum.GetName(typeof(PowerSensor.MeasurementType), sensorConfiguration.Measurement),
                    sensorConfiguration.Measurement);

            // Each line of the message has the resource label, the enum name and the raw byte
            // value, so the user sees what was sent.
            configMessage += string.Format("{0}:\t\t{1} ({2})\r\n", 
                    ResourceManager.GetString("Units.Text"),
                    Enum.GetName(typeof(PowerSensor.PowerUnits), sensorConfiguration.Units),
                    sensorConfiguration.Units);


            // Saved so only a stream that was running before is restarted. The hold goes through
            // btnHold, and Refresh repaints the label before the blocking send.
            bool previousStreamingSetting = _sensor.IsStreamingData;

            if (previousStreamingSetting)
            {
                // We need to stop the data stream before attempting to send a configuration.
                btnHold.PerformClick();
                this.Refresh();
            }

            // A zero return code counts as success; both outcomes show the same configuration text
            // through CheckShow.
            if ((byte)_sensor.SendConfiguration(sensorConfiguration) == 0)
            {
                MessageUtil.CheckShow(this, ResourceManager.GetString("SensorConfiguration1.Text") + "\r\n\r\n" + configMessage, ResourceManager.GetString("SensorConfiguration.Caption"));
            }
            else
            {
                MessageUtil.CheckShow(this, ResourceManager.GetString("SensorConfiguration2.Text") + "\r\n\r\n" + configMessage, ResourceManager.GetString("SensorConfiguration.Caption"));
            }

            if (previousStreamingSetting)
            {
                // Restart the streaming data.
                btnRun.PerformClick();
                this.Refresh();
            }
        }

        /// <summary>
        /// Units are read from the digital panel; UpdatePowerUnits gives all three panels the same
        /// value. The bounds depend only on units, so callers for InputOffset and Range use this to
        /// reapply them and trigger a redraw.
        /// </summary>
        private void UpdateMeasurementScales()
        {
            double minScale = 0.0;
            double maxScale = 0.0;
            if (_digitalDisplayPanel.Units == MeasurementUnits.DecibelMilliWatts)
            {
                minScale = FORWARD_AVERAGE_METER_SCALE_DBM_MIN;
                maxScale = FORWARD_AVERAGE_METER_SCALE_DBM_MAX;
            }
            else
            {
                minScale = FORWARD_AVERAGE_METER_SCALE_WATTS_MIN;
                maxScale = FORWARD_AVERAGE_METER_SCALE_WATTS_MAX;
            }


            _digitalDisplayPanel.SetMeterScale(minScale, maxScale);
            _analogDisplayPanel.SetMeterScale(minScale, maxScale);
            _chartDisplayPanel.SetMeterScale(minScale, maxScale);

            // Force update the measurements after we update the scale so the data gets recalculated.
            this.UpdateDisplays();
        }
        #endregion

        #region User Controls Events

        /// <summary>
        /// Only the digital panel gets a details table: ForwardAverage as the main value, plus
        /// Range, InputOffset and Temperature at positions (0,0), (1,0) and (2,0). One view table
        /// showing ForwardAverage with no other measurements is shared by all three panels.
        /// </summary>
        private void InitializeDisplayPanels()
        {
            // Hide the secondary details.
            this._analogDisplayPanel.SecondaryDetailsVisible = false;
            this._chartDisplayPanel.SecondaryDetailsVisible = false;

            // Construct the details tables.
            _digitalDisplayPanelDetails = new DetailsTable();
            _digitalDisplayPanelDetails.Add(Measurement.ForwardAverage);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.Range, 0, 0);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.InputOffset, 1, 0);
            _digitalDisplayPanelDetails.Add(Measurement.Temperature, 2, 0);
            this._digitalDisplayPanel.DetailsTable = _digitalDisplayPanelDetails;

            // Hide the secondary details.
            this._digitalDisplayPanel.SecondaryDetailsVisible = false;

            // By setting up the View Table, we are configuring how the panels display information
            DetailViewTable viewTable = new DetailViewTable();
            viewTable.AddView(Measurement.ForwardAverage, Measurement.None, Measurement.None);

            this._digitalDisplayPanel.ViewTable = viewTable;
            this._analogDisplayPanel.ViewTable = viewTable;
            this._chartDisplayPanel.ViewTable = viewTable;
        }
        #endregion

        #region Wizards
        /// <summary>
        /// Checks sensor warnings in priority order: voltage error, then low voltage, then
        /// temperature change. Each warning sets a flag the first time it is seen, so its dialog
        /// appears once; later passes only refresh the status text. The flags reset only when no
        /// warning is present, and OnZeroCalibrationComplete also resets the temperature flag.
        /// </summary>
        protected override void ProcessSensorWarnings()
        {
            base.ProcessSensorWarnings();

            DialogResult result = DialogResult.None;

            // Process voltage/temperature error cases.
            if (_sensor.VoltageError)
            {
                // The first voltage error holds the stream before the message; later passes with
                // the error still present change nothing.
                if (!_voltageErrorFlagHandled)
                {
                    _voltageErrorFlagHandled = true;
                    // Stop the data.
                    holdToolStripMenuItem_Click(this, new EventArgs());

                    this.lblStatus.Text = FormatSensorStatusString(ResourceManager.GetString("LowSensorVoltageError.Caption"));

                    MessageBox.Show(this, ResourceManager.GetString("LowSensorVoltageError.Text"), ResourceManager.GetString("LowSensorVoltageError.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            else if (_sensor.LowVoltage)
            {
                if (!_lowVoltageFlagHandled)
                {
                    this._lowVoltageFlagHandled = true;

                    MessageBox.Show(this, ResourceManager.GetString("LowSensorVoltage.Text"), ResourceManager.GetString("LowSensorVoltage.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    this.lblStatus.Text = FormatSensorStatusString(ResourceManager.GetString("LowSensorVoltage.Caption"));
                    return;
                }

            }
            else if (_sensor.TempChange)
            {
                // The first temperature change asks whether to zero. A Yes answer runs the normal
                // zero flow, which asks for its own confirmation and checks the power level.
                if (!this._tempChangedFlagHandled)
                {
                    this._tempChangedFlagHandled = true;

                    // Alert the user that the sensor's temperature has changed and doesn't match it's configuration
                    result = MessageBox.Show(this, ResourceManager.GetString("TemperatureDriftError.Text"), ResourceManager.GetString("TemperatureDriftError.Caption"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);

                    if (result == DialogResult.Yes)
                    {
                        // Give the user a chance to correct this by zero calibrating.
                        this.zeroToolStripMenuItem_Click(this, new EventArgs());
                    }
                }
                else
                {
                    this.lblStatus.Text = FormatSensorStatusString(ResourceManager.GetString("TemperatureDriftError.Caption"));
                    return;
                }
            }
            else
            {
                // No warning is active, so every flag is cleared and a later return of any warning
                // shows its dialog again.
                this.lblStatus.Text = FormatSensorStatusString();

                this._tempChangedFlagHandled = false;
                this._lowVoltageFlagHandled = false;
                this._voltageErrorFlagHandled = false;
            }
        }
        #endregion

        #region Display Panel Management
        /// <summary>
        /// The base layout runs first, then each display panel lays itself out.
        /// </summary>
        protected override void UpdateLayouts()
        {
            base.UpdateLayouts();

            _digitalDisplayPanel.UpdateLayout();
            _analogDisplayPanel.UpdateLayout();
            _chartDisplayPanel.UpdateLayout();
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// Updates the clock each tick and, while zeroing, moves the bar up one step, stopping at
        /// Maximum. With a Maximum of 60 the bar fills after 60 ticks and stays full until zeroing
        /// ends.
        /// </summary>
        protected override void HandleClockTimerTick()
        {
            this.lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", DateTime.Now);

            // Update the progress bar while zero calibrating.
            if (_sensor.IsZeroCalibrating && this.zeroCalibrationProgressBar.Visible && this.zeroCalibrationProgressBar.Value < this.zeroCalibrationProgressBar.Maximum)
            {
                this.zeroCalibrationProgressBar.Value++;
            }

        }

        #endregion

        #region Session Management
        /// <summary>
        /// Called only by the live-sensor constructor, after the calculator and panels exist.
        /// </summary>
        protected override void InitializeSessionConfiguration()
        {
            // Temporarily turn off events so we don't store the defaults 
            //    in the user's settings.
            _sessionConfig.EventsEnabled = false;
            base.InitializeSessionConfiguration();
            _sessionConfig.EventsEnabled = true;

        }
        #endregion

        #region Display Updates
        /// <summary>
        /// With charting turned off in settings, the chart panel is disabled and skipped. Otherwise
        /// the session configuration is reapplied on every update, and forward average is pushed in
        /// both watts and dBm, whatever units are selected.
        /// </summary>
        protected override void UpdateChartDisplay()
        {
            _chartDisplayPanel.Enabled = DALVETO.Properties.Settings.Default.ChartingEnabled;

            if (!DALVETO.Properties.Settings.Default.ChartingEnabled)
            {
                return;
            }


            PowerSensor5011Calculator calculator = (PowerSensor5011Calculator)this._calculator;

            _chartDisplayPanel.ApplyConfiguration(_sessionConfig);

            _chartDisplayPanel.UpdateDisplay();
            
            _chartDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.Watts, calculator.GetForwardAverage(MeasurementUnits.Watts));
            _chartDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, calculator.GetForwardAverage(MeasurementUnits.DecibelMilliWatts));
        }

        /// <summary>
        /// Sends forward average in the analog panel's own units, then checks limits against the
        /// new value.
        /// </summary>
        protected override void UpdateAnalogDisplay()
        {
            PowerSensor5011Calculator calculator = (PowerSensor5011Calculator)this._calculator;
            MeasurementUnits units = _analogDisplayPanel.Units;

            _analogDisplayPanel.UpdateDisplay();

            _analogDisplayPanel.UpdateDetail(Measurement.ForwardAverage, calculator.GetForwardAverage(units));

            _analogDisplayPanel.ProcessLimitWarnings(_sessionConfig.Limits);
        }

        /// <summary>
        /// Sends forward average in the panel's units, temperature, range and the input offset with
        /// " dB" added; limit checks run last, after the values are in place.
        /// </summary>
        protected override void UpdateDigitalDisplay()
        {
            PowerSensor5011Calculator calculator = (PowerSensor5011Calculator)this._calculator;
            MeasurementUnits units = _digitalDisplayPanel.Units;

            _digitalDisplayPanel.UpdateDisplay();
            
            _digitalDisplayPanel.UpdateDetail(Measurement.ForwardAverage, units, calculator.GetForwardAverage(units));
            _digitalDisplayPanel.UpdateDetail(Measurement.Temperature, calculator.GetTemperature());
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.Range, _sessionConfig.GetPropertyValue(SessionPropertyName.Range));
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.InputOffset, _sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset) + " dB");
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.Range, _sessionConfig.GetPropertyValue(SessionPropertyName.Range));
            
            _digitalDisplayPanel.ProcessLimitWarnings(_sessionConfig.Limits);
        }
        #endregion
        #region Session Configuration Events

        /// <summary>
        /// Applies a session property change after the base handling. Values arrive as text and are
        /// read with Boolean.Parse, Int32.Parse or Double.Parse, which throw on malformed text; the
        /// setters in this form write lowercase booleans and ToString numbers, which these parse
        /// back.
        /// </summary>
        protected override void SessionPropertyChangedHandler(SessionProperty property)
        {
            base.SessionPropertyChangedHandler(property);

            switch (property.Name)
            {
                case SessionPropertyName.SessionName:
                    // With a session named Bench A, the title becomes the sensor type, the
                    // localized power sensor text and - "Bench A".
                    this.Text = SensorType + " " + ResourceManager.GetString("PowerSensor.Text") + " - \"" + property.Value + "\"";
                    break;

                case SessionPropertyName.InputOffset:
                    this._digitalDisplayPanel.UpdateDetail(SessionPropertyName.InputOffset, property.Value + " dB");
                    this.UpdateMeasurementScales();

                    break;

                case SessionPropertyName.Range:
                    // Only the exact text of MeterRange.Auto selects automatic range; any other
                    // value, Full included, checks Full and turns AutoScale off on every panel.
                    if (property.Value.Equals(MeterRange.Auto.ToString()))
                    {
                        FormUtilities.MutexCheckMenuItem(this.rangeAutoToolStripMenuItem, this.rangeToolStripMenuItem);
                    }
                    else
                    {
                        FormUtilities.MutexCheckMenuItem(this.rangeFullToolStripMenuItem, this.rangeToolStripMenuItem);
                    }

                    this._digitalDisplayPanel.UpdateDetail(SessionPropertyName.Range, property.Value);
                    this._digitalDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    this._analogDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    this._chartDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());

                    this.UpdateMeasurementScales();

                    break;

                case SessionPropertyName.SmoothingEnabled:
                    this._calculator.SmoothingEnabled = Boolean.Parse(property.Value);
                    smoothingEnabledToolStripMenuItem.Checked = Boolean.Parse(property.Value);
                    break;

                case SessionPropertyName.SmoothingSampleCount:
                    this._calculator.SmoothingSampleCount = Int32.Parse(property.Value);
                    break;

                case SessionPropertyName.RelativeReferenceEnabled:
                    this._calculator.RelativeReferenceEnabled = Boolean.Parse(property.Value);
                    relativeReferenceEnabledToolStripMenuItem.Checked = Boolean.Parse(property.Value);
                    break;

                case SessionPropertyName.RelativeReference:
                    this._calculator.RelativeReference = Double.Parse(property.Value);
                    break;

                case SessionPropertyName.LoggingEnabled:
                    // If the log folder is missing, the full preferences dialog opens modally
                    // before logging state is applied.
                    if (!Directory.Exists(SessionLogger.LogDirectory))
                    {
                        new frmPreferences().ShowDialog(this);
                    }

                    // Setting the check here keeps the menu right when the change comes from
                    // somewhere other than its own click.
                    this.enableDataLoggingToolStripMenuItem.Checked = Boolean.Parse(property.Value);

                    if (Boolean.Parse(property.Value))
                    {
                        this.lblLoggingStatus.Text = ResourceManager.GetString("LoggingOn.Text");
                        // Enabling creates a new logger from the current sensor and configuration;
                        // disabling only changes the label text and colour.
                        this._sessionLogger = SessionLogger.Create(this._sensor, this._sessionConfig);
                    }
                    else
                    {
                        this.lblLoggingStatus.Text = ResourceManager.GetString("LoggingOff.Text");
                    }

                    this.lblLoggingStatus.ForeColor = (Boolean.Parse(property.Value)) ? System.Drawing.Color.Blue : System.Drawing.Color.Black;
                    break;

                case SessionPropertyName.Units:
                    // Any value other than Watts selects dBm. The click leads to UpdatePowerUnits,
                    // which writes Units again with events off, so this case is not raised a
                    // second time.
                    if (property.Value.Equals(MeasurementUnits.Watts.ToString()))
                    {
                        wattsToolStripMenuItem.PerformClick();
                    }
                    else
                    {
                        dBmToolStripMenuItem.PerformClick();
                    }
                    break;

            }
        }

        /// <summary>
        /// After the base handling, the changed limit is passed to all three panels so each checks
        /// readings against it.
        /// </summary>
        protected override void SensorLimitChangedHandler(SensorLimit limit)
        {
            base.SensorLimitChangedHandler(limit);

            // Notify the user controls of the new limit.
            this._digitalDisplayPanel.UpdateLimit(limit);
            this._analogDisplayPanel.UpdateLimit(limit);
            this._chartDisplayPanel.UpdateLimit(limit);
        }

        #endregion

    }
}

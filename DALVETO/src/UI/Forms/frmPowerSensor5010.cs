/*******************************************************************/
/*  FILE: frmPowerSensor5010.cs                                    */
/*                                                                 */
/*  APPLICATION:                                                   */
/*    DALVETO                                                          */
/*                                                                 */
/*  PURPOSE:                                                       */
/*    This file implements the test session solely for the         */
/*    directional power sensor model 5010 (150 Watt)               */
/*                                                                 */
/*  Development                                                    */
/*    Microsoft VS Studio 2008                                     */
/*******************************************************************/

using System;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Reflection;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Implementation of PowerSensor 5010 test session.
    /// </summary>
    public partial class frmPowerSensor5010 : frmPowerSensor
    {
        /// <summary>
        /// limits for the scale 
        /// </summary>
        private readonly string[] FORWARD_SCALES = { "1 W", "2.5 W", "5 W", "10 W", "25 W", "50 W", "100 W", "250 W", "500 W", "1 kW", "2.5 kW", "5 kW", "10 kW", "25 kW", "50 kW", "Other..." };

        /// <summary>
        /// limits for the scale 
        /// </summary>
        private readonly string[] REFLECTED_SCALES = { "100 mW", "250 mW", "500 mW", "1 W", "2.5 W", "5 W", "10 W", "25 W", "50 W", "100 W", "250 W", "500 W", "1 kW", "2.5 kW", "5 kW", "Other..." };
        
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="logInfo"></param>
        public frmPowerSensor5010(DALVETO.Sensor.Session.SensorLog logInfo)
            : base(logInfo)
        {
            // InitializeComponent must run first because the button arrays and menu lookups that
            // follow read designer-created controls, which are still null before this call.
            InitializeComponent();

            // A session opened from a log has no live sensor, so the chained assignment turns off
            // both the File menu entry and the File button together.
            fileToolStripMenuItem.Enabled = btnFile.Enabled = false; // for all log-type files

            // These arrays define the selection groups. The handlers below pass the same arrays to
            // FormUtilities.SelectButton to highlight one button within its group, so a new button
            // must be added here and in the other constructor to take part.
            _measurementTypeButtonGroup = new Button[] { btnForwardAverage, btnReflectedAverage, btnMatch, btnForwardPeak, btnFowardPeakAverage };
            _powerUnitsButtonGroup = new Button[] { btnWatts, btnDecibelMilliWatts };
            _matchUnitsButtonGroup = new Button[] { btnVSWR, btnReturnLossDecibel, btnRho, btnEfficiencyPercentage, btnReflectedPercentage };
            _bottomButtonGroup = new Button[] { btnType, btnUnits, btnConfigure, btnAmplitude, btnFile };

            // HandleForwardAndReflectedScaleMenuItems finds the clicked item by Name in the
            // forward and reflected scale drop-downs, so those drop-downs are filled here, before
            // any handler can fire.
            PopulateForwardAndReflectedScaleMenuItems();

            // Every configuration handler in this form writes into _sessionConfig through
            // SetProperty, and the calculator is built from that same object.
            _calculator = new DALVETO.Sensor.Math.PowerSensor5010Calculator(_sessionConfig);

            // Display panels are set up before AdjustLimitsForForwardScale. That method runs again
            // whenever the forward scale or the element type changes.
            InitializeDisplayPanels();
            AdjustLimitsForForwardScale();

            // The serial number comes from the log, and the time shown is the log's creation date
            // rather than the current time, so a reopened log shows when it was recorded.
            lblSensorName.Text = string.Format(ResourceManager.GetString("SensorSerialNumber.Text"), logInfo.SerialNumber);
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", logInfo.CreationDate);
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="sensor"></param>
        public frmPowerSensor5010(DALVETO.Sensor.PowerSensor sensor)
            : base(sensor)
        {
            // This constructor builds a live session. It repeats the button grouping and scale
            // menu setup of the log constructor, then adds sensor-specific configuration.
            InitializeComponent();

            _measurementTypeButtonGroup = new Button[] { btnForwardAverage, btnReflectedAverage, btnMatch, btnForwardPeak, btnFowardPeakAverage };
            _powerUnitsButtonGroup = new Button[] { btnWatts, btnDecibelMilliWatts };
            _matchUnitsButtonGroup = new Button[] { btnVSWR, btnReturnLossDecibel, btnRho, btnEfficiencyPercentage, btnReflectedPercentage };
            _bottomButtonGroup = new Button[] { btnType, btnUnits, btnConfigure, btnAmplitude, btnFile };

            PopulateForwardAndReflectedScaleMenuItems();

            // The cast makes this form usable only with a PowerSensor5010. Any other PowerSensor
            // subtype throws InvalidCastException here.
            _sensor = (DALVETO.Sensor.PowerSensor5010)sensor;
            _calculator = new DALVETO.Sensor.Math.PowerSensor5010Calculator(_sessionConfig);

            InitializeDisplayPanels();
            // Only the live-sensor path calls InitializeSessionConfiguration. It sits between
            // panel setup and the limit adjustment that reads the forward scale.
            InitializeSessionConfiguration();

            AdjustLimitsForForwardScale();

            lblSensorName.Text = string.Format(ResourceManager.GetString("SensorSerialNumber.Text"), _sensor.SerialNumber);
            // Unlike the log constructor, a live session is stamped with the current local time,
            // formatted as the long time followed by a short weekday, day, month and year.
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", System.DateTime.Now);
            lblStatus.Text = FormatSensorStatusString();

            // Watts and VSWR are highlighted as the initial unit choices. No group array is
            // passed, so no other button in either group is deselected here. The log constructor
            // makes no such default selection.
            FormUtilities.SelectButton(btnWatts);
            FormUtilities.SelectButton(btnVSWR);
        }

        /// <summary>
        /// Called when the zero-calibration has reached a status that indicates the procedure should halt.  The
        /// progress bar is filled, the user is notified and the progress bar is hidden again.
        /// </summary>
        /// <param name="status"></param>
        protected override void OnZeroCalibrationComplete(DALVETO.Sensor.PowerSensor.ZeroCalibrationStatus status)
        {
            // The bar is filled to its maximum before the modal MessageBox, so the user sees a
            // complete bar while the dialog blocks. It is hidden only after the dialog is
            // dismissed.
            zeroCalibrationProgressBar.Value = zeroCalibrationProgressBar.Maximum;

            MessageBox.Show(this, ResourceManager.GetString("ZeroCalibrationComplete.Text"), ResourceManager.GetString("ZeroCalibrationComplete.Caption"));

            zeroCalibrationProgressBar.Visible = false;
            // Refreshing the status replaces the zero-calibrating text that
            // zeroToolStripMenuItem_Click put into lblStatus when calibration started.
            lblStatus.Text = FormatSensorStatusString();
        }
        
        /// <summary>
        /// Called by the sensor when its ConnectionStatus changes.  We stop streaming data if the connection is lost.
        /// </summary>
        /// <param name="status"></param>
        protected override void OnConnectionStatusChanged(DALVETO.Sensor.PowerSensor.ConnectionStatus status)
        {
            // The base handler runs first. The status text and the hold below are applied after
            // it.
            base.OnConnectionStatusChanged(status);

            lblStatus.Text = FormatSensorStatusString();

            if (status == DALVETO.Sensor.PowerSensor.ConnectionStatus.Disconnected)
            {
                // The hold handler is reused directly with a null sender, since it never reads its
                // arguments. On disconnect it stops DataTimer, calls StopDataStream and switches
                // the Run and Hold indicators to the held state.
                holdToolStripMenuItem_Click(null, EventArgs.Empty);
            }
        }

        private void frm5010Sensor_Load(object sender, EventArgs e)
        {
            if (!this.DesignMode)
            {
                // The menu strip is hidden only at runtime. The DesignMode check keeps it visible
                // in the designer. Its items still exist, and the handlers below keep checking and
                // unchecking them.
                sensorMenuStrip.Visible = false;
            }

            // PerformClick raises the Type button's Click as if the user pressed it, so whatever
            // handler is wired to that button runs once when the form loads.
            btnType.PerformClick();
        }

        private void frm5010Sensor_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Passing the FormClosingEventArgs through gives OnSessionClosing access to e.Cancel
            // and the close reason.
            OnSessionClosing(this, e);
        }

        private void frm5010Sensor_Shown(object sender, EventArgs e)
        {
            if (_sensor != null)
            {
                // The reminder is shown only for live sensor sessions. Its text joins the form
                // title with the sensor database's "Reminder" message for this SensorType.
                MessageUtil.CheckShow(this, this.Text + ": " + DALVETO.Sensor.SensorDatabase.GetMessage(SensorType, "Reminder"), ResourceManager.GetString("Reminder.Text"));
            }

            // now that we're ready we can start handling events
            _sessionReady = true;

            // unless the sensor/log file loaded a previous config, select displaying avg forward power upon start
            if (!_sessionConfigApplied)
            {
                // Forward average becomes the default measurement only when no earlier
                // configuration was applied. PerformClick goes through the button's Click handler
                // rather than calling the menu handler directly.
                btnForwardAverage.PerformClick();
            }

            // A live session starts streaming after the default measurement has been chosen. A log
            // session instead loads its data. When both _sensor and _sensorLog are null, neither
            // branch runs.
            if (_sensor != null)
            {
                // start streaming immediately upon new session
                btnRun.PerformClick();
            }
            else if (_sensorLog != null)
            {
                // display status while the log is loading
                lblStatus.Text = ResourceManager.GetString("LoadingSensorLog.Text");
                // Refresh repaints synchronously, so the loading text is visible before
                // ProcessSensorLog occupies the UI thread.
                this.Refresh(); // get it to show

                // ProcessSensorLog is called directly from the Shown handler. The form does not
                // respond to input until it returns.
                ProcessSensorLog(_sensorLog);

                // Only the Log and Snapshot types choose a display style. Any other LogType value
                // leaves the current style unchanged.
                switch (_sensorLog.LogType)
                {
                    case DALVETO.Sensor.Session.SessionLogType.Log:
                        // select chart mode by default and autofit so data isn't cramped on chart
                        chartToolStripMenuItem_Click(null, EventArgs.Empty);
                        // AutoScroll is turned off before FitData, so the whole loaded series is
                        // scaled into view instead of scrolling.
                        _chartDisplayPanel.AutoScroll = false; // since data is loaded all at once we should let it autofit to make sure we see all
                        _chartDisplayPanel.FitData();
                        break;

                    case DALVETO.Sensor.Session.SessionLogType.Snapshot:
                        // select digital mode by default
                        digitalToolStripMenuItem_Click(null, EventArgs.Empty);
                        break;
                }

                // The status is cleared only after processing and display selection have both
                // finished.
                lblStatus.Text = ""; // done loading
            }
        }

        private void sideButtonsMenuStrip_Closing(object sender, ToolStripDropDownClosingEventArgs e)
        {
            // Each item's Click is detached from DynamicToolStripMenuItem_Click before the list is
            // emptied, so the side menu starts empty the next time it is filled. Removing a
            // handler that was never attached does nothing.
            foreach (ToolStripItem item in sideButtonsMenuStrip.Items)
            {
                item.Click -= DynamicToolStripMenuItem_Click;
            }

            sideButtonsMenuStrip.Items.Clear();
        }

        /// <summary>
        /// This routes a click on a dynamically built menu item to the form's own handler by name.
        /// For example, an item named "matchToolStripMenuItem" matches
        /// matchToolStripMenuItem_Click, which is then invoked with the same sender and e. The
        /// first method returned by GetMethods whose name starts with that prefix wins. If nothing
        /// matches, the click is ignored.
        /// </summary>
        private void DynamicToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // the clicked item's name identifies which handler to raise
            ToolStripMenuItem clickedItem = (ToolStripMenuItem)sender;

            // find the original menu item click event handler based on name and invoke it
            // larger the form, more expensive this operation becomes.
            foreach (System.Reflection.MethodInfo method in this.GetType().GetMethods(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic))
            {
                // This is a prefix match, so any method whose name begins with the item name plus
                // "_Click" qualifies, not only an exact match.
                if (method.Name.StartsWith(clickedItem.Name + "_Click"))
                {
                    // None of the _Click handlers in this form read sender, so passing the dynamic
                    // item instead of the original menu item does not change their result. An
                    // exception thrown inside the handler arrives wrapped in a
                    // TargetInvocationException.
                    method.Invoke(this, new object[] { sender, e });
                    return;
                }
            }
        }

        private void fullscreenModeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Checked is flipped first, and its new value decides which branch runs, so each call
            // alternates between entering and leaving fullscreen.
            fullscreenModeToolStripMenuItem.Checked = !fullscreenModeToolStripMenuItem.Checked;

            if (fullscreenModeToolStripMenuItem.Checked)
            {
                // The parent is hidden while its border is removed and it is maximized, then shown
                // again, so it reappears as a borderless window covering the screen.
                MdiParent.Visible = false;
                MdiParent.FormBorderStyle = FormBorderStyle.None;
                MdiParent.WindowState = FormWindowState.Maximized;
                MdiParent.Visible = true;
                WindowState = FormWindowState.Maximized;
            }
            else
            {
                // Leaving fullscreen restores only the parent's sizable border and this form's
                // normal state. The parent's WindowState stays Maximized.
                MdiParent.FormBorderStyle = FormBorderStyle.Sizable;
                WindowState = FormWindowState.Normal;
            }
        }

        private void showHideButtonsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // All seven button panels follow the single Checked flag, so they are always shown or
            // hidden together.
            showHideButtonsToolStripMenuItem.Checked = !showHideButtonsToolStripMenuItem.Checked;

            pnlBottom.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlUnitsButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlTypeButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlAmplitudeButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlConfigureButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlFileButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlDisplayStyle.Visible = showHideButtonsToolStripMenuItem.Checked;

            //compensate for the display panels (xywh)
            if (showHideButtonsToolStripMenuItem.Checked)
            {
                // The display panels shrink by the side panel's width and the bottom panel's
                // height when the buttons appear, and grow by the same amounts when they hide. For
                // example, with a width of 120 and a height of 60, hiding turns a 600x400 panel
                // into 720x460, and showing returns it to 600x400. This only balances because
                // every call toggles.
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

        private void showHideDetailsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            showHideDetailsToolStripMenuItem.Checked = !showHideDetailsToolStripMenuItem.Checked;
            // The details flag is pushed to all three panels, so switching display style keeps the
            // same setting.
            _digitalDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
            _analogDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
            _chartDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
        }

        private void digitalToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The chosen style is mirrored on the three btnShow controls by giving only the
            // matching one a FixedSingle border. BringToFront then raises the chosen panel above
            // its siblings in z-order.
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

        private void forwardAverageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Each measurement-type handler follows the same order: check the menu item, highlight
            // the button within its group, update the display for the measurement, then push the
            // sensor configuration. Forward peak maps to PositivePeak and forward peak average
            // maps to PeakAverage.
            FormUtilities.MutexCheckMenuItem(forwardAverageToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnForwardAverage, _measurementTypeButtonGroup);
            UpdateMeasurementDisplay(DALVETO.Sensor.Measurement.ForwardAverage);
            UpdateSensorConfiguration();
        }

        private void reflectedAverageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(reflectedAverageToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnReflectedAverage, _measurementTypeButtonGroup);
            UpdateMeasurementDisplay(DALVETO.Sensor.Measurement.ReflectedAverage);
            UpdateSensorConfiguration();
        }

        private void matchToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(matchToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnMatch, _measurementTypeButtonGroup);
            UpdateMeasurementDisplay(DALVETO.Sensor.Measurement.Match);
            UpdateSensorConfiguration();
        }

        private void forwardPeakToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(forwardPeakToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnForwardPeak, _measurementTypeButtonGroup);
            UpdateMeasurementDisplay(DALVETO.Sensor.Measurement.PositivePeak);
            UpdateSensorConfiguration();
        }

        private void forwardPeakAverageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(forwardPeakAverageToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnFowardPeakAverage, _measurementTypeButtonGroup);
            UpdateMeasurementDisplay(DALVETO.Sensor.Measurement.PeakAverage);
            UpdateSensorConfiguration();
        }

        private void wattsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The power-unit handlers only change the display units. Unlike the measurement-type
            // handlers, they do not call UpdateSensorConfiguration.
            FormUtilities.MutexCheckMenuItem(wattsToolStripMenuItem, powerUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnWatts, _powerUnitsButtonGroup);
            UpdatePowerUnits(DALVETO.Sensor.MeasurementUnits.Watts);
        }

        private void dBmToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(dBmToolStripMenuItem, powerUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnDecibelMilliWatts, _powerUnitsButtonGroup);
            UpdatePowerUnits(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts);
        }

        private void VSWRToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The match-unit handlers select which match quantity is shown. VSWR, return loss,
            // rho, efficiency and reflected percentage each map to a Measurement value, and none
            // of them pushes the sensor configuration.
            FormUtilities.MutexCheckMenuItem(VSWRToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnVSWR, _matchUnitsButtonGroup);
            UpdateMatchDisplay(DALVETO.Sensor.Measurement.VSWR);
        }

        private void returnLossDecibelToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(returnLossDecibelToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnReturnLossDecibel, _matchUnitsButtonGroup);
            UpdateMatchDisplay(DALVETO.Sensor.Measurement.ReturnLoss);
        }

        private void rhoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(rhoToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnRho, _matchUnitsButtonGroup);
            UpdateMatchDisplay(DALVETO.Sensor.Measurement.Rho);
        }

        private void efficiencyToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(efficiencyToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnEfficiencyPercentage, _matchUnitsButtonGroup);
            UpdateMatchDisplay(DALVETO.Sensor.Measurement.MatchEfficiency);
        }

        private void reflectedToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(reflectedToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnReflectedPercentage, _matchUnitsButtonGroup);
            UpdateMatchDisplay(DALVETO.Sensor.Measurement.ReflectedPercentage);
        }

        private void rangeAutoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The range setting is only recorded in the session configuration. No menu check,
            // display update or sensor push happens here.
            _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.Range, DALVETO.Sensor.MeterRange.Auto);
        }

        private void rangeFullToolStripMenuItem_Click(object sender, EventArgs e)
        {
            _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.Range, DALVETO.Sensor.MeterRange.Full);
        }

        private void DPMToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The element type is stored as the enum's description text. The forward limits are
            // then recomputed, and a click on btnForwardAverage is simulated so its handler runs
            // after the change.
            _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.Element, EnumUtils.GetDescription(ElementsType.DPMElements));
            AdjustLimitsForForwardScale();
            btnForwardAverage.PerformClick();
        }

        private void fourtyThreeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.Element, EnumUtils.GetDescription(ElementsType.FortyThreeElements));
            AdjustLimitsForForwardScale();
            btnForwardAverage.PerformClick();
        }

        private void forwardReflectRatioToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The flag is stored as lowercase "true" or "false". Only enabling it applies the
            // ratio and pushes the configuration; disabling just records the flag.
            forwardReflectRatioToolStripMenuItem.Checked = !forwardReflectRatioToolStripMenuItem.Checked;
            _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.FowardReflectedScaleRatioEnabled, forwardReflectRatioToolStripMenuItem.Checked.ToString().ToLower());
            if (forwardReflectRatioToolStripMenuItem.Checked == true)
            {
                ApplyForwardReflectedRatio();
                UpdateSensorConfiguration();
            }
        }

        private void inputOffsetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The dialog asks for a decibel value between 0 and 100 and pre-fills it with the
            // current InputOffset. A null result means the user cancelled, and the configuration
            // stays as it was.
            DALVETO.Sensor.Math.ValueUnitsPair offset = dlgInput.GetNumber(this, ResourceManager.GetString("SetInputOffset.Caption"), ResourceManager.GetString("SetInputOffset.Text"),
                DALVETO.Sensor.MeasurementUnits.Decibel, 0.0, 100.0, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.InputOffset));

            if (offset != null)
            {
                // The entered value is converted with CoerceToDBM before it is stored as text, so
                // the property holds that converted number whatever units the dialog returns.
                _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.InputOffset, DALVETO.Sensor.Math.PowerSensorCalculator.CoerceToDBM(offset.Value, offset.Units).ToString());
            }
        }

        private void matchOffsetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DALVETO.Sensor.Math.ValueUnitsPair offset = dlgInput.GetNumber(this, ResourceManager.GetString("SetMatchOffset.Caption"), ResourceManager.GetString("SetMatchOffset.Text"),
                DALVETO.Sensor.MeasurementUnits.Decibel, 0.0, 100.0, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.MatchOffset));

            if (offset != null)
            {
                // The match offset follows the same rules as the input offset: the same 0 to 100
                // decibel range, the same cancel handling and the same CoerceToDBM conversion.
                _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.MatchOffset, DALVETO.Sensor.Math.PowerSensorCalculator.CoerceToDBM(offset.Value, offset.Units).ToString());
            }
        }

        /// <summary>
        /// One handler serves both scale drop-downs. It decides which one was used by looking up
        /// the clicked item's Name in the forward list first, then in the reflected list. A name
        /// found in neither list sets nothing, but UpdateSensorConfiguration still runs at the end.
        /// </summary>
        private void HandleForwardAndReflectedScaleMenuItems(object sender, EventArgs e)
        {
            // forward and reflected may specify custom values, in which case menus are added dynamically
            ToolStripItem clickedItem = (ToolStripItem)sender;
            // For a preset item, the menu text such as "2.5 W" is stored exactly as shown.
            string scaleText = clickedItem.Text;

            if (forwardScaleToolStripMenuItem.DropDownItems[clickedItem.Name] != null)
            {
                ToolStripMenuItem forwardMenuItem = (ToolStripMenuItem)forwardScaleToolStripMenuItem.DropDownItems[clickedItem.Name];

                // Choosing "Other..." opens a dialog seeded with the current ForwardScale. The
                // value and the units' enum name are joined, so 75 with Watts becomes "75 Watts".
                if (forwardMenuItem.Text.StartsWith("Other"))
                {
                    DALVETO.Sensor.Math.ValueUnitsPair scale = dlgInput.GetNumber(this, ResourceManager.GetString("SetForwardScale.Caption"), 
                        ResourceManager.GetString("SetForwardScale.Text"), DALVETO.Sensor.MeasurementUnits.Watts, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.ForwardScale));

                    // Cancelling returns before any state changes, and UpdateSensorConfiguration
                    // is not called either.
                    if (scale == null) return;

                    scaleText = scale.Value + " " + scale.Units.ToString();
                }

                // The clicked item itself is checked, so after a custom entry the "Other..." item
                // shows as the selected scale.
                FormUtilities.MutexCheckMenuItem(forwardMenuItem, forwardScaleToolStripMenuItem);
                _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.ForwardScale, scaleText);

                AdjustLimitsForForwardScale();

                // when forward scale changes, reflected scale is automatically adjusted if 2:1 ratio is enforced
                if (forwardReflectRatioToolStripMenuItem.Checked == true)
                {
                    // The ratio is applied after the forward limits are recomputed, so the
                    // reflected scale is derived from the newly stored forward scale.
                    ApplyForwardReflectedRatio();
                }
            }
            else if (reflectedScaleToolStripMenuItem.DropDownItems[clickedItem.Name] != null)
            {
                ToolStripMenuItem reflectedMenuItem = (ToolStripMenuItem)reflectedScaleToolStripMenuItem.DropDownItems[clickedItem.Name];

                // A custom reflected scale is entered the same way as a custom forward scale,
                // seeded with the current ReflectedScale.
                if (reflectedMenuItem.Text.StartsWith("Other"))
                {
                    DALVETO.Sensor.Math.ValueUnitsPair scale = dlgInput.GetNumber(this, ResourceManager.GetString("SetReflectedScale.Caption"),
                        ResourceManager.GetString("SetReflectedScale.Text"), DALVETO.Sensor.MeasurementUnits.Watts, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.ReflectedScale));

                    if (scale == null) return;

                    scaleText = scale.Value + " " + scale.Units.ToString();
                }

                FormUtilities.MutexCheckMenuItem(reflectedMenuItem, reflectedScaleToolStripMenuItem);
                // A reflected change does not recompute the forward limits and does not apply the
                // ratio.
                _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.ReflectedScale, scaleText);
            }

            // This runs for both branches, so any accepted scale change reaches the sensor
            // configuration.
            UpdateSensorConfiguration();
        }

        private void zeroToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Log sessions have no sensor, so zero calibration is not available to them.
            if (_sensor == null) return;

            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            if (MessageUtil.CheckShow(this, ResourceManager.GetString("ZeroCalibration2.Text"), ResourceManager.GetString("ZeroCalibration.Caption"),
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // Streaming is stopped before calibration starts. The stream is not restarted
                // afterwards, whether calibration succeeds or fails.
                if (_sensor.IsStreamingData)
                {
                    holdToolStripMenuItem_Click(null, EventArgs.Empty);
                }

                // On success the progress bar is reset to its minimum and shown.
                // OnZeroCalibrationComplete later fills it and hides it. On failure only a warning
                // is shown.
                if (_sensor.ZeroCalibrate() == DALVETO.Sensor.PowerSensor.ResponseStatus.Success)
                {
                    lblStatus.Text = FormatSensorStatusString(ResourceManager.GetString("ZeroCalibrating.Text"));
                    zeroCalibrationProgressBar.Value = zeroCalibrationProgressBar.Minimum;
                    zeroCalibrationProgressBar.Visible = true;
                }
                else
                {
                    MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration3.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        private void smoothingEnabledToolStripMenuItem_Click(object sender, EventArgs e)
        {
            smoothingEnabledToolStripMenuItem.Checked = !smoothingEnabledToolStripMenuItem.Checked;
            // The smoothing flag is stored as lowercase "true" or "false", the same format as the
            // ratio flag.
            _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.SmoothingEnabled, smoothingEnabledToolStripMenuItem.Checked.ToString().ToLower());
        }

        private void specifyNumberOfReadingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The count must lie between 2 and 100. A fractional entry is truncated by the int
            // cast, so 7.9 is stored as "7".
            DALVETO.Sensor.Math.ValueUnitsPair readings = dlgInput.GetNumber(this, ResourceManager.GetString("SetSmoothingWindow.Caption"), ResourceManager.GetString("SetSmoothingWindow.Text"),
                DALVETO.Sensor.MeasurementUnits.None, 2.0, 100.0, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.SmoothingSampleCount));

            if (readings != null)
            {
                int sampleCount = (int)readings.Value;
                _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.SmoothingSampleCount, sampleCount.ToString());
            }
        }

        private void relativeReferenceEnabledToolStripMenuItem_Click(object sender, EventArgs e)
        {
            relativeReferenceEnabledToolStripMenuItem.Checked = !relativeReferenceEnabledToolStripMenuItem.Checked;
            // The relative reference flag uses the same lowercase text format as the other boolean
            // properties.
            _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.RelativeReferenceEnabled, relativeReferenceEnabledToolStripMenuItem.Checked.ToString().ToLower());
        }

        private void specifyReferenceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The reference is entered between 0 and 120, pre-filled with the current value, and
            // stored in watts after CoerceToWatts.
            DALVETO.Sensor.Math.ValueUnitsPair reference = dlgInput.GetNumber(this, ResourceManager.GetString("SetRelativeReference.Caption"), ResourceManager.GetString("SetRelativeReference.Text"), 
                DALVETO.Sensor.MeasurementUnits.Watts, 0.0, 120.0, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.RelativeReference));

            if (reference != null)
            {
                _sessionConfig.SetProperty(DALVETO.Sensor.SessionPropertyName.RelativeReference, DALVETO.Sensor.Math.PowerSensorCalculator.CoerceToWatts(reference.Value, reference.Units).ToString());
            }
        }

        private void runToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A missing sensor, a disconnected sensor or a stream that is already running makes
            // Run do nothing silently. An ongoing zero calibration is reported to the user
            // instead.
            if (_sensor == null || !_sensor.IsConnected() || _sensor.IsStreamingData) return;
            
            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            FormUtilities.SelectButton(btnRun);
            FormUtilities.DeselectButton(btnHold);

            runToolStripMenuItem.Checked = true;
            holdToolStripMenuItem.Checked = false;

            lblStreamingStatus.Text = ResourceManager.GetString("DataStreamOn.Text");
            lblStreamingStatus.ForeColor = Color.Blue;

            // DataTimer is started before the stream and, in the hold handler, stopped before the
            // stream. This keeps the timer running only while streaming is requested.
            DataTimer.Start();

            _sensor.StartDataStream();
        }

        private void holdToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Hold does not check IsStreamingData, so it can be called repeatedly. Each call
            // resets the indicators and calls StopDataStream again.
            if (_sensor == null) return;

            FormUtilities.SelectButton(btnHold);
            FormUtilities.DeselectButton(btnRun);

            holdToolStripMenuItem.Checked = true;
            runToolStripMenuItem.Checked = false;

            lblStreamingStatus.Text = ResourceManager.GetString("DataStreamOff.Text");
            lblStreamingStatus.ForeColor = Color.Black;

            DataTimer.Stop();

            _sensor.StopDataStream();
        }

        private void maxHoldToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor == null) return;
            
            // Max hold cannot be toggled during zero calibration, and its checked state is left as
            // it was.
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

            // get the display panels to handle the update for us since it's purely display related
            _digitalDisplayPanel.MaxHoldEnabled = maxHoldToolStripMenuItem.Checked;
            // Only the digital and analog panels receive MaxHoldEnabled. The chart panel's setting
            // is not changed here.
            _analogDisplayPanel.MaxHoldEnabled = maxHoldToolStripMenuItem.Checked;
        }

        private void limitsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // _sessionConfig is passed by ref, so the modal dialog can replace the form's
            // configuration object itself, not only change its properties.
            new frmLimits(ref _sessionConfig).ShowDialog(this);
        }

        private void loggingSettingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The logging settings dialog receives the same field by ref and runs modally over
            // this form.
            new frmLoggingSettings(ref _sessionConfig).ShowDialog(this);
        }
    }
}

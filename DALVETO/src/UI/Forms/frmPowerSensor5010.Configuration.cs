/*
 * Drives the 5010 sensor form's configuration side: menu and button handlers save records, toggle
 * logging, switch the bottom button panels and pop up side-button menus, while the update methods
 * write unit, measurement and scale choices into _sessionConfig and then push the same values into
 * the digital, analog and chart panels. Most update paths end in UpdateMeasurementScales, which
 * recomputes one meter range from the element type, units, scales and input offset and applies it
 * to all three panels. UpdateSensorConfiguration turns the session settings into a
 * SensorConfiguration, pauses streaming around the send, and reports the result. The init methods
 * build the details and view tables and the scale menus, and the overrides handle voltage
 * warnings, layout, the clock tick and the 5010 defaults.
 */
using System;
using System.Windows.Forms;
using DALVETO.Properties;
using DALVETO.Sensor;
using DALVETO.UI.CustomControls;
using DALVETO.Sensor.Math;
using DALVETO.UI.Forms;
using static DALVETO.Sensor.Session.SensorLimit;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Form class for controlling and directly interfacing with a DALVETO 5010 Sensor object
    /// </summary>
    public partial class frmPowerSensor5010 : frmPowerSensor
    {
        #region Form Event Handlers

        /// <summary>
        /// Saves the current reading with the session configuration; does nothing before the first
        /// reading arrives.
        /// </summary>
        private void quickSaveDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (CurrentSensorData != null)
            {
                _sessionLogger.SaveSingleRecord(CurrentSensorData, _sessionConfig);
            }
        }

        /// <summary>
        /// Like quick save, but asks for a label first.
        /// </summary>
        private void labelSaveDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (CurrentSensorData != null)
            {
                // Copy() is called before the modal input dialog opens, so the record saved is the
                // one obtained at click time rather than whatever CurrentSensorData refers to
                // after the user finishes typing.
                SensorRecord record = CurrentSensorData.Copy();
                string label = dlgInput.GetText(this, ResourceManager.GetString("LabelAndSaveData.Caption"), ResourceManager.GetString("LabelAndSaveData.Text"));
                // A null result from the dialog skips saving.
                if (label != null)
                {
                    _sessionLogger.SaveSingleRecord(record, _sessionConfig, label);
                }
            }
        }

        /// <summary>
        /// bool.ToString gives "True" or "False", and ToLower turns that into "true" or "false",
        /// the same form the defaults use and that bool.Parse in btnLogFolder_Click reads back.
        /// </summary>
        private void enableDataLoggingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            _sessionConfig.SetProperty(SessionPropertyName.LoggingEnabled, enableDataLoggingToolStripMenuItem.Checked.ToString().ToLower());
        }

        /// <summary>
        /// Only opens when a sensor object exists.
        /// </summary>
        private void aboutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor != null)
            {
                frmAboutSensor aboutDialog = new frmAboutSensor(_sensor);
                aboutDialog.ShowDialog(this);
            }
        }

        /// <summary>
        /// Each bottom-row button marks itself as selected within _bottomButtonGroup and brings its
        /// own panel to the front. The panels share the same area, so the one brought to front is
        /// the one shown. The four handlers below follow the same pattern.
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
            // The logging format and directory are captured before the dialog, because the dialog
            // may change Settings.Default, and the before and after values decide whether the
            // restart notice is needed.
            string _prevDataLoggingFormat = Settings.Default.LoggingFormat;
            string _prevDataLoggingLocation = Settings.Default.LogDirectory;

            frmPreferences preferencesDialog = new frmPreferences(_sessionConfig);
            preferencesDialog.DisplayMode = frmPreferences.DisplayModeEnum.LoggingOnly;
            // The dialog is limited to logging settings and is modal, so the comparison below runs
            // only after it closes.
            preferencesDialog.ShowDialog(this);
            
            // Prompt user to restart if data logging preferences changed while data logging is currently enabled
            if (bool.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEnabled)) &&
                (!_prevDataLoggingFormat.Equals(Settings.Default.LoggingFormat) ||
                !_prevDataLoggingLocation.Equals(Settings.Default.LogDirectory)))
            {
                // Only informs the user; no restart is performed here, and nothing is shown when
                // logging is off or neither setting changed.
                MessageBox.Show(this,
                                ResourceManager.GetString("LoggingUpdatedRestartRequired.Text"),
                                ResourceManager.GetString("LoggingUpdated.Caption"),
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// Returns if the shared side menu is already open, so a second click does not rebuild it
        /// while it is showing. Otherwise it copies the main menu's element items into
        /// sideButtonsMenuStrip with the given click handler. An x offset of -Width places the
        /// menu's right edge at the button's left edge.
        /// </summary>
        private void btnElements_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;
            FormUtilities.DropDownMenuToContextMenu(ref elementToolStripMenuItem, new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnElements, -sideButtonsMenuStrip.Width, 0);
        }

        private void btnForwardScale_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;
            // The scale buttons wire HandleForwardAndReflectedScaleMenuItems rather than
            // DynamicToolStripMenuItem_Click, the same handler attached to the scale items in
            // PopulateForwardAndReflectedScaleMenuItems.
            FormUtilities.DropDownMenuToContextMenu(ref forwardScaleToolStripMenuItem, new EventHandler(HandleForwardAndReflectedScaleMenuItems), ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnForwardScale, -sideButtonsMenuStrip.Width, 0);
        }

        private void btnReflectedScale_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;
            FormUtilities.DropDownMenuToContextMenu(ref reflectedScaleToolStripMenuItem, new EventHandler(HandleForwardAndReflectedScaleMenuItems), ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnReflectedScale, -sideButtonsMenuStrip.Width, 0);
        }

        private void btnMeterRange_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;
            FormUtilities.DropDownMenuToContextMenu(ref rangeToolStripMenuItem, new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnMeterRange, -sideButtonsMenuStrip.Width, 0);
        }

        /// <summary>
        /// Routes through the menu handler so the button and the menu item zero the sensor the same
        /// way.
        /// </summary>
        private void btnZero_Click(object sender, EventArgs e)
        {
            zeroToolStripMenuItem_Click(sender, e);
        }

        private void btnSmoothing_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;
            FormUtilities.DropDownMenuToContextMenu(ref smoothingToolStripMenuItem, new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnSmoothing, -sideButtonsMenuStrip.Width, 0);
        }

        private void btnRelative_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible) return;
            FormUtilities.DropDownMenuToContextMenu(ref relativeReferenceToolStripMenuItem, new EventHandler(DynamicToolStripMenuItem_Click), ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnRelative, -sideButtonsMenuStrip.Width, 0);
        }
        #endregion

        #region Meter Update Methods

        /// <summary>
        /// EventsEnabled is cleared around the write so this SetProperty does not raise session
        /// change events while the form applies the change itself. It is turned back on right away
        /// so later writes notify as usual.
        /// </summary>
        private void UpdatePowerUnits(MeasurementUnits units)
        {
            _sessionConfig.EventsEnabled = false;
            _sessionConfig.SetProperty(SessionPropertyName.Units, units);
            _sessionConfig.EventsEnabled = true;
            _digitalDisplayPanel.Units = units;
            _analogDisplayPanel.Units = units;
            _chartDisplayPanel.Units = units;
            // Held maxima on all three panels are cleared after a unit change, and the scales are
            // recomputed because both bounds depend on the units.
            _digitalDisplayPanel.ResetMaxHold();
            _analogDisplayPanel.ResetMaxHold();
            _chartDisplayPanel.ResetMaxHold();

            UpdateMeasurementScales();
        }

        /// <summary>
        /// Same write-then-apply pattern as UpdatePowerUnits, but only the chosen measurement's max
        /// hold is reset. The details table is picked before the scales, since both depend on the
        /// new primary measurement.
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

            UpdateDigitalDisplayElementsType();
            UpdateMeasurementScales();
        }

        /// <summary>
        /// The match measurement is stored and applied to all panels. The scales are recomputed
        /// only when the primary view is Match, because UpdateMeasurementScales reads
        /// MatchMeasurement only in that case.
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

            // Trigger update if displaying match measurements
            if (_digitalDisplayPanel.PrimaryMeasurement == Measurement.Match)
            {
                UpdateMeasurementScales();
            }
        }

        private void ApplyForwardReflectedRatio()
        {
            // ForwardScale is stored as "<number> <unit>", so Split() on whitespace gives the
            // value at [0] and the unit at [1].
            double forwardScaleValue = ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale).Split()[0]);
            string scaleUnits = _sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale).Split()[1];

            // Reflected scale is one tenth of forward. A result below 1 kW or 1 W moves down one
            // unit, multiplied by 1000 and rounded to a whole number; otherwise it is rounded to
            // one decimal. For example, "50 W" gives 5 → "5 W", "25 W" gives "2.5 W", "2 W" gives
            // 0.2 → "200 mW", and "5 kW" gives 0.5 → "500 W".
            double reflectedScaleValue = forwardScaleValue / 10;

            if (scaleUnits == "kW" && reflectedScaleValue < 1)
            {
                reflectedScaleValue = Math.Round(reflectedScaleValue * 1000);
                scaleUnits = "W";
            }
            else if (scaleUnits == "W" && reflectedScaleValue < 1)
            {
                reflectedScaleValue = Math.Round(reflectedScaleValue * 1000);
                scaleUnits = "mW";
            }
            else
            {
                reflectedScaleValue = Math.Round(reflectedScaleValue, 1);
            }

            // A whole value is written through its int form. For values under 1, the int part is 0
            // and the double division gives Infinity or NaN instead of throwing, so the double is
            // written; for example, "5 mW" ends as "0.5 mW".
            _sessionConfig.SetProperty(SessionPropertyName.ReflectedScale, (reflectedScaleValue / (int)reflectedScaleValue == 1 ? (int)reflectedScaleValue : reflectedScaleValue) + " " + scaleUnits);
        }

        /// <summary>
        /// Sends the current session configuration to the sensor and reports the result
        /// </summary>
        private void UpdateSensorConfiguration()
        {
            // Returns silently when there is no sensor or the session is not ready yet.
            if (_sensor == null || !_sessionReady) return;

            // Configuration is refused while zero calibration runs, and the user is told why.
            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this,
                                ResourceManager.GetString("ZeroCalibration1.Text"),
                                ResourceManager.GetString("ZeroCalibration.Caption"),
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation);
                return;
            }

            // Set sensor configuration object
            ElementsType _elementsType = (ElementsType)EnumUtils.Parse(typeof(ElementsType),
                                                                                _sessionConfig.GetPropertyValue(SessionPropertyName.Element));

            // DPM elements always use AverageDPM whatever is displayed. For 43 elements, only
            // PositivePeak and PeakAverage pick the peak modes, and any other primary measurement
            // sends Average43. An element value outside both cases leaves Measurement at
            // SensorConfiguration's initial value.
            SensorConfiguration _config = new SensorConfiguration();
            switch (_elementsType)
            {
                case ElementsType.DPMElements:
                    _config.Measurement = (int)PowerSensor.MeasurementType.AverageDPM;
                    break;
                case ElementsType.FortyThreeElements:

                    switch (_digitalDisplayPanel.PrimaryMeasurement)
                    {
                        case Measurement.PositivePeak:
                            _config.Measurement = (int)PowerSensor.MeasurementType.Peak43;
                            break;
                        case Measurement.PeakAverage:
                            _config.Measurement = (int)PowerSensor.MeasurementType.PeakAverage43;
                            break;
                        default :
                            _config.Measurement = (int)PowerSensor.MeasurementType.Average43;
                            break;
                    }
                    break;
            }
            // The sensor is always told W with zero offset, filter and CCDF limit. Both scales are
            // converted from their "<number> <unit>" session strings to watts and narrowed to
            // float.
            _config.Units = (int)PowerSensor.PowerUnits.W;
            _config.Offset = 0;
            _config.Filter = 0F;
            _config.CCDFLimit = 0F;
            _config.ForwardScale = ((float)PowerSensorCalculator.ToWatts(_sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale)));
            _config.ReflectedScale = ((float)PowerSensorCalculator.ToWatts(_sessionConfig.GetPropertyValue(SessionPropertyName.ReflectedScale)));

            // Display change in confirmation dialog
            string configMessage = string.Format("{0}:\t{1} ({2})\r\n", 
                                                    ResourceManager.GetString("Measurement.Text"),
                                                    Enum.GetName(typeof(PowerSensor.MeasurementType), _config.Measurement),
                                                    _config.Measurement);
            configMessage += string.Format("{0}:\t\t{1} ({2})\r\n", 
                                                    ResourceManager.GetString("Units.Text"),
                                                    Enum.GetName(typeof(PowerSensor.PowerUnits), _config.Units),
                                                    _config.Units);
            configMessage += string.Format("{0}:\t{1} W\r\n", 
                                                    ResourceManager.GetString("ForwardScale.Text"),
                                                    _config.ForwardScale);
            configMessage += string.Format("{0}:\t{1} W\r\n", 
                                                    ResourceManager.GetString("ReflectedScale.Text"),
                                                    _config.ReflectedScale);

            // If data was streaming, Hold is clicked before the send and Run after it, with a
            // repaint each time. A sensor that was stopped on entry stays stopped.
            bool bStreamingData = _sensor.IsStreamingData;
            if (bStreamingData)
            {
                btnHold.PerformClick();
                this.Refresh();
            }

            // Show results dialog based on configuration command results
            if (_sensor.SendConfiguration(_config) == 0)
            {
                MessageUtil.CheckShow(this, ResourceManager.GetString("SensorConfiguration1.Text") + "\r\n\r\n" + configMessage, ResourceManager.GetString("SensorConfiguration.Caption"));
            }
            else
            {
                MessageUtil.CheckShow(this, ResourceManager.GetString("SensorConfiguration2.Text") + "\r\n\r\n" + configMessage, ResourceManager.GetString("SensorConfiguration.Caption"));
            }

            if (bStreamingData)
            {
                btnRun.PerformClick();
                this.Refresh();
            }

        }

        #endregion

        #region Form Init Methods

        /// <summary>
        /// Populates dynamic "Forward Scale" and "Reflected Scale" menu items
        /// from a string array of scales
        /// </summary>
        private void PopulateForwardAndReflectedScaleMenuItems()
        {
            // Populate forward scale menu items
            foreach (string i in FORWARD_SCALES)
            {
                // Item names drop spaces from the scale text, so "50 W" becomes
                // "forwardScale50WToolStripMenuItem". The "forwardScale" and "reflectedScale"
                // prefixes keep the two lists' names apart although both use one click handler.
                ToolStripItem tsmi = forwardScaleToolStripMenuItem.DropDownItems.Add(i);
                tsmi.Name = "forwardScale" + i.Replace(" ", "") + "ToolStripMenuItem";
                tsmi.Click += new EventHandler(HandleForwardAndReflectedScaleMenuItems);
            }

            // Populate reflected scale menu items
            foreach (string i in REFLECTED_SCALES)
            {
                ToolStripItem tsmi = reflectedScaleToolStripMenuItem.DropDownItems.Add(i);
                tsmi.Name = "reflectedScale" + i.Replace(" ", "") + "ToolStripMenuItem";
                tsmi.Click += new EventHandler(HandleForwardAndReflectedScaleMenuItems);
            }
        }

        /// <summary>
        /// Updates display panel to use correct measurement-details table
        /// for the current element type and primary measurement
        /// </summary>
        private void UpdateDigitalDisplayElementsType()
        {
            // Element is read from the session each call rather than cached, so it reflects the
            // latest menu choice.
            ElementsType elementsType =
                (ElementsType)EnumUtils.Parse(typeof(ElementsType),
                    _sessionConfig.GetPropertyValue(SessionPropertyName.Element));

            // The chained assignment shows or hides the menu item and its side button together;
            // peak modes are hidden for DPM elements.
            forwardPeakToolStripMenuItem.Visible = btnForwardPeak.Visible = !(elementsType == ElementsType.DPMElements);
            forwardPeakAverageToolStripMenuItem.Visible = btnFowardPeakAverage.Visible = !(elementsType == ElementsType.DPMElements);

            if (elementsType == ElementsType.FortyThreeElements)
            {
                // The peak table is used only for 43 elements showing PositivePeak or PeakAverage;
                // every other combination falls back to the general table.
                if (_digitalDisplayPanel.PrimaryMeasurement == Measurement.PositivePeak || 
                    _digitalDisplayPanel.PrimaryMeasurement == Measurement.PeakAverage)
                {
                    _digitalDisplayPanel.DetailsTable = _digitalDisplayPanel43PeakDetails;
                    return;
                }
            }
            _digitalDisplayPanel.DetailsTable = _digitalDisplayPanelDetails;
        }

        /// <summary>
        /// Update scales for each panel using appropriate measurement and unit types
        /// </summary>
        private void UpdateMeasurementScales()
        {
            ElementsType elementsType =
                (ElementsType)EnumUtils.Parse(typeof(ElementsType),
                    _sessionConfig.GetPropertyValue(SessionPropertyName.Element));

            // The input offset is stored in dBm and is converted to watts only when the panels
            // show watts, so it can be added to a scale in the same units.
            double _offset = ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            double _lowerScale = 0.0;
            double _upperScale = 0.0;

            // Check relative measurement modes
            if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
            {
                // Convert offset into correct units for scaling
                _offset = PowerSensorCalculator.dBm_To_Watts(_offset);
            }

            // Check match modes
            if (_digitalDisplayPanel.PrimaryMeasurement == Measurement.Match)
            {
                // Match views use fixed ranges per match measurement, and the input offset is not
                // applied to them.
                switch (_digitalDisplayPanel.MatchMeasurement)
                {
                    case Measurement.VSWR:
                        _lowerScale = MATCH_VSWR_METER_SCALE_MIN;
                        _upperScale = MATCH_VSWR_METER_SCALE_MAX;
                        break;
                    case Measurement.ReturnLoss:
                        _lowerScale = MATCH_RETURN_LOSS_DB_SCALE_MIN;
                        _upperScale = MATCH_RETURN_LOSS_DB_SCALE_MAX;
                        break;
                    case Measurement.Rho:
                        _lowerScale = MATCH_RHO_SCALE_MIN;
                        _upperScale = MATCH_RHO_SCALE_MAX;
                        break;
                    case Measurement.MatchEfficiency:
                        _lowerScale = MATCH_EFFICIENCY_PERCENTAGE_SCALE_MIN;
                        _upperScale = MATCH_EFFICIENCY_PERCENTAGE_SCALE_MAX;
                        break;
                    case Measurement.ReflectedPercentage:
                        _lowerScale = MATCH_REFLECTED_PERCENTAGE_SCALE_MIN;
                        _upperScale = MATCH_REFLECTED_PERCENTAGE_SCALE_MAX;
                        break;
                }
            }
            else if (elementsType == ElementsType.DPMElements)
            {
                switch (_digitalDisplayPanel.PrimaryMeasurement)
                {
                    // The fortieth of the scale is taken in watts, before any dBm conversion, and
                    // only the upper bound gets the offset.
                    case Measurement.ForwardAverage:
                        double forwardScale = PowerSensorCalculator.ToWatts(_sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale));
                        _lowerScale = forwardScale / 40.0;
                        if (_digitalDisplayPanel.Units == MeasurementUnits.DecibelMilliWatts)
                        {
                            _lowerScale = PowerSensorCalculator.Watts_To_dBm(_lowerScale);
                            forwardScale = PowerSensorCalculator.Watts_To_dBm(forwardScale);
                        }
                        // For DPM the lower end is one fortieth of the scale, or 2.5%. With a 50 W
                        // forward scale in watts this gives 1.25 W to 50 W plus the offset. In
                        // dBm, the fortieth is taken of the power in watts before conversion, so
                        // the lower end is about 31 dBm.
                        _upperScale = forwardScale + _offset;

                        break;
                    // Same as the forward case, but using the reflected scale.
                    case Measurement.ReflectedAverage:
                        double reflectedScale = PowerSensorCalculator.ToWatts(_sessionConfig.GetPropertyValue(SessionPropertyName.ReflectedScale));
                        _lowerScale = reflectedScale / 40.0;
                        if (_digitalDisplayPanel.Units == MeasurementUnits.DecibelMilliWatts)
                        {
                            _lowerScale = PowerSensorCalculator.Watts_To_dBm(_lowerScale);
                            reflectedScale = PowerSensorCalculator.Watts_To_dBm(reflectedScale);
                        }
                        _upperScale = reflectedScale + _offset;
                        break;
                }
            }
            else if (elementsType == ElementsType.FortyThreeElements)
            {
                switch (_digitalDisplayPanel.PrimaryMeasurement)
                {
                    // For 43 elements, the lower bound is a fixed minimum for the current units
                    // and only the upper bound follows the scale plus offset.
                    case Measurement.ForwardAverage:
                    case Measurement.Peak:
                        double forwardScale = PowerSensorCalculator.ToWatts(_sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale));
                        if (_digitalDisplayPanel.Units == MeasurementUnits.DecibelMilliWatts)
                        {
                            forwardScale = PowerSensorCalculator.Watts_To_dBm(forwardScale);
                            _lowerScale = FORWARD_AVERAGE_METER_SCALE_DBM_MIN;
                            _upperScale = forwardScale + _offset;
                        }
                        else
                        {
                            _lowerScale = FORWARD_AVERAGE_METER_SCALE_WATTS_MIN;
                            _upperScale = forwardScale + _offset;
                        }
                        break;
                    // Same as forward, using the reflected scale and reflected minimums.
                    case Measurement.ReflectedAverage:
                        double reflectedScale = PowerSensorCalculator.ToWatts(_sessionConfig.GetPropertyValue(SessionPropertyName.ReflectedScale));
                        if (_digitalDisplayPanel.Units == MeasurementUnits.DecibelMilliWatts)
                        {
                            reflectedScale = PowerSensorCalculator.Watts_To_dBm(reflectedScale);
                            _lowerScale = REFLECTED_AVERAGE_METER_SCALE_DBM_MIN;
                            _upperScale = reflectedScale + _offset;
                        }
                        else
                        {
                            _lowerScale = REFLECTED_AVERAGE_METER_SCALE_WATTS_MIN;
                            _upperScale = reflectedScale + _offset;
                        }
                        break;
                }
            }

            // A measurement not listed in its branch leaves both bounds at 0.0, and that 0 to 0
            // range is still applied. All three panels always get the same range before the
            // redraw.
            _digitalDisplayPanel.SetMeterScale(_lowerScale, _upperScale);
            _analogDisplayPanel.SetMeterScale(_lowerScale, _upperScale);
            _chartDisplayPanel.SetMeterScale(_lowerScale, _upperScale);
            UpdateDisplays();
        }

        private void InitializeDisplayPanels()
        {
            // Initializing details table for 43-element peak measurements
            _digitalDisplayPanel43PeakDetails = new DetailsTable();
            // The 43 peak table has two columns. Column 0 holds positive peak in W and dBm, then
            // forward scale, element, input offset and range. Column 1 holds peak average and
            // negative peak in both units, with temperature at row 5 and row 4 left empty.
            _digitalDisplayPanel43PeakDetails.Add(Measurement.PositivePeak, MeasurementUnits.Watts, 0, 0);
            _digitalDisplayPanel43PeakDetails.Add(Measurement.PositivePeak, MeasurementUnits.DecibelMilliWatts, 1, 0);
            _digitalDisplayPanel43PeakDetails.Add(SessionPropertyName.ForwardScale, 2, 0);
            _digitalDisplayPanel43PeakDetails.Add(SessionPropertyName.Element, 3, 0);
            _digitalDisplayPanel43PeakDetails.Add(SessionPropertyName.InputOffset, 4, 0);
            _digitalDisplayPanel43PeakDetails.Add(SessionPropertyName.Range, 5, 0);

            _digitalDisplayPanel43PeakDetails.Add(Measurement.PeakAverage, MeasurementUnits.Watts, 0, 1);
            _digitalDisplayPanel43PeakDetails.Add(Measurement.PeakAverage, MeasurementUnits.DecibelMilliWatts, 1, 1);
            _digitalDisplayPanel43PeakDetails.Add(Measurement.NegativePeak, MeasurementUnits.Watts, 2, 1);
            _digitalDisplayPanel43PeakDetails.Add(Measurement.NegativePeak, MeasurementUnits.DecibelMilliWatts, 3, 1);
            _digitalDisplayPanel43PeakDetails.Add(Measurement.Temperature, 5, 1);

            // Initializing details table for other 5010 elements
            _digitalDisplayPanelDetails = new DetailsTable();
            _digitalDisplayPanelDetails.Add(Measurement.ForwardAverage, MeasurementUnits.Watts, 0, 0); // Use row/column offsets (starting at 0) to attach measurement to an arbitrary position
            _digitalDisplayPanelDetails.Add(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, 1, 0);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.ForwardScale, 2, 0);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.Element, 3, 0);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.InputOffset, 4, 0);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.Range, 5, 0);
            _digitalDisplayPanelDetails.Add(Measurement.ReflectedAverage, MeasurementUnits.Watts, 0, 1);
            _digitalDisplayPanelDetails.Add(Measurement.ReflectedAverage, MeasurementUnits.DecibelMilliWatts, 1, 1);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.ReflectedScale, 2, 1);
            _digitalDisplayPanelDetails.Add(Measurement.Temperature, 5, 1);
            _digitalDisplayPanelDetails.Add(Measurement.VSWR, 0, 2);
            _digitalDisplayPanelDetails.Add(Measurement.ReturnLoss, 1, 2);
            _digitalDisplayPanelDetails.Add(Measurement.Rho, 2, 2);
            _digitalDisplayPanelDetails.Add(Measurement.MatchEfficiency, 3, 2);
            _digitalDisplayPanelDetails.Add(Measurement.ReflectedPercentage, 4, 2);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.MatchOffset, 5, 2);

            DetailViewTable _digitalDisplayPanelViewTable = new DetailViewTable();
            _digitalDisplayPanelViewTable.AddView(Measurement.ForwardAverage, Measurement.ReflectedAverage, Measurement.Match); // If measurement is "forward" and the forward view has been clicked too, switch to "reflected" view
            _digitalDisplayPanelViewTable.AddView(Measurement.ReflectedAverage, Measurement.ForwardAverage, Measurement.Match); // If measurement is "reflected" and the reflected view has been clicked too, switch to "forward" view
            _digitalDisplayPanelViewTable.AddView(Measurement.Match, Measurement.ForwardAverage, Measurement.ReflectedAverage); // If the "match" view has been clicked, switch to "forward" view
            _digitalDisplayPanelViewTable.AddView(Measurement.PositivePeak, Measurement.NegativePeak, Measurement.PeakAverage); // If measurement is "positive-peak" and the positive peak view has been clicked too, switch to "negative-peak" view
            // The peak-average view has Measurement.None as its third entry, unlike every other
            // view.
            _digitalDisplayPanelViewTable.AddView(Measurement.PeakAverage, Measurement.NegativePeak, Measurement.None); // If measurement is "peak-average" and the peak-average view has been clicked too, switch to "negative-peak" view

            // One view table instance is shared by all three panels, so a change to it applies to
            // all of them.
            _digitalDisplayPanel.ViewTable = _digitalDisplayPanelViewTable;
            _analogDisplayPanel.ViewTable = _digitalDisplayPanelViewTable;
            _chartDisplayPanel.ViewTable = _digitalDisplayPanelViewTable;
        }

        /// <summary>
        /// Helper method to adjust the bottom & top limits of the forward "lower" and "upper" limits, used when the
        /// forward scale is updated
        /// </summary>
        private void AdjustLimitsForForwardScale()
        {
            ElementsType elementsType =
                (ElementsType)EnumUtils.Parse(typeof(ElementsType),
                                                    _sessionConfig.GetPropertyValue(SessionPropertyName.Element));

            // The new limits come from the scale converted to watts, so they are stored with
            // MeasurementUnits.Watts whatever the display units are.
            double newForwardScale = PowerSensorCalculator.ToWatts(_sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale));
            double newLimitLower = 0.0;
            double newLimitUpper = 0.0;
            // An element value outside both cases leaves both limits at 0.0, and those zeros are
            // still written.
            switch (elementsType)
            {
                case ElementsType.DPMElements:
                    // The lower power limit is set to 2.5% of the forward scale value
                    newLimitLower = newForwardScale * FORWARD_SCALE_LOWER_LIMIT_FACTOR;
                    // Upper limit is directly equal to the forward scale value
                    newLimitUpper = newForwardScale;
                    break;
                case ElementsType.FortyThreeElements:
                    // Always zero for lower limit
                    newLimitLower = 0;
                    // Forward scale represents top of scale
                    newLimitUpper = newForwardScale;
                    break;
            }

            // Only the forward-average limits are changed here; reflected limits are left as they
            // are.
            _sessionConfig.SetSensorLimit(Measurement.ForwardAverage,
                                            SensorLimitType.Lower,
                                            MeasurementUnits.Watts,
                                            newLimitLower);
            _sessionConfig.SetSensorLimit(Measurement.ForwardAverage,
                                            SensorLimitType.Upper,
                                            MeasurementUnits.Watts,
                                            newLimitUpper);
        }

        #endregion

        #region Overidden Methods

        protected override void ProcessSensorWarnings()
        {
            // Base warnings are handled first, then the 5010 low-voltage check.
            base.ProcessSensorWarnings();

            // Low sensor voltage error is reported once until it clears
            if (_sensor.VoltageError)
            {
                // The flag makes the hold, status text and message happen once per error episode,
                // even though this runs again while the error persists. Streaming is held before
                // the modal message is shown.
                if (!_voltageErrorFlagHandled)
                {
                    _voltageErrorFlagHandled = true;
                    holdToolStripMenuItem_Click(this, EventArgs.Empty);

                    lblStatus.Text = FormatSensorStatusString(ResourceManager.GetString("LowSensorVoltageError.Caption"));
                    MessageBox.Show(this,
                                    ResourceManager.GetString("LowSensorVoltageError.Text"),
                                    ResourceManager.GetString("LowSensorVoltageError.Caption"),
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation);
                }
            }
            else
            {
                // While there is no voltage error, the status text is reset on every call, and
                // clearing the flag lets a later error be reported again.
                lblStatus.Text = FormatSensorStatusString();
                _voltageErrorFlagHandled = false;
            }
        }

        protected override void UpdateLayouts()
        {
            // The base layout runs first, then each of the three panels lays itself out.
            base.UpdateLayouts();
            
            _digitalDisplayPanel.UpdateLayout();
            _analogDisplayPanel.UpdateLayout();
            _chartDisplayPanel.UpdateLayout();
        }

        protected override void HandleClockTimerTick()
        {
            // "T" is the current culture's long time pattern, followed by the weekday and a
            // day-month-year date.
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", DateTime.Now);

            // The bar advances one step per tick only while calibrating and visible, and stops at
            // Maximum so Value never goes past it, which ProgressBar would reject.
            if (_sensor.IsZeroCalibrating && zeroCalibrationProgressBar.Visible && zeroCalibrationProgressBar.Value < zeroCalibrationProgressBar.Maximum)
            {
                zeroCalibrationProgressBar.Value++;
            }
        }

        protected override void InitializeSessionConfiguration()
        {
            // Events stay off through the base defaults and the 5010 defaults, so none of these
            // writes raises change events; they are turned back on only at the end.
            _sessionConfig.EventsEnabled = false;
            base.InitializeSessionConfiguration();

            // 5010-specific configuration defaults
            _sessionConfig.SetProperty(SessionPropertyName.Element, "DPM");
            _sessionConfig.SetProperty(SessionPropertyName.MatchOffset, "0.0");
            // The default forward scale of 50 W and reflected scale of 5 W match the one-tenth
            // ratio used by ApplyForwardReflectedRatio, although automatic ratio is off by
            // default.
            _sessionConfig.SetProperty(SessionPropertyName.ForwardScale, "50 W");
            _sessionConfig.SetProperty(SessionPropertyName.ReflectedScale, "5 W");
            _sessionConfig.SetProperty(SessionPropertyName.FowardReflectedScaleRatioEnabled, "false");
            _sessionConfig.EventsEnabled = true;
        }

        #endregion
    }
}

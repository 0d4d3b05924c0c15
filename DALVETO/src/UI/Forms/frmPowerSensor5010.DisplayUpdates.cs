/*
 * Refreshes the chart, analog and digital display panels of the power sensor form from calculator
 * readings, and reacts to session-property and limit changes. Each Update*Display method casts the
 * shared _calculator to PowerSensor5010Calculator and reads the Element session property. It then
 * redraws its panel and pushes detail values per measurement and unit, and the element and the
 * panel's primary measurement decide which peak details are sent. SessionPropertyChangedHandler
 * runs the base handler first and then mirrors the changed property into menu check states, panel
 * details, calculator settings or logging state. Offset, scale and range changes end with
 * UpdateMeasurementScales. SensorLimitChangedHandler forwards a new limit to all three panels
 * after the base class has handled it.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.IO;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;

namespace DALVETO.UI.Forms
{
    public partial class frmPowerSensor5010 : frmPowerSensor
    {

        /// <summary>
        /// Element types a session can select. The Description text is what the Element branch of
        /// SessionPropertyChangedHandler compares the session value against when choosing which
        /// menu item to check, so changing a Description changes that match.
        /// </summary>
        public enum ElementsType
        {
            [Description("DPM")]
            DPMElements,
            [Description("43")]
            FortyThreeElements,
        }

        #region Method Overrides

        /// <summary>
        /// Chart refresh. It returns early when charting is off in application settings, after
        /// disabling the panel. Otherwise it applies the session configuration, redraws, and fills
        /// average details in both watts and dBm. Peak details depend on the element and the
        /// chart's primary measurement. The five match figures at the end are sent for every
        /// element and mode.
        /// </summary>
        protected override void UpdateChartDisplay()
        {
            // The Enabled state is set before the early return, so switching charting off in
            // settings also disables the panel instead of leaving it active with stale values.
            _chartDisplayPanel.Enabled = Properties.Settings.Default.ChartingEnabled;
            if (!Properties.Settings.Default.ChartingEnabled)
            {
                return;
            }

            PowerSensor5010Calculator calc = (PowerSensor5010Calculator)_calculator;
            // The element is parsed from the session on every refresh rather than cached, so a
            // change to the Element property takes effect at the next display update.
            ElementsType selectedElements= (ElementsType)EnumUtils.Parse(typeof(ElementsType), _sessionConfig.GetPropertyValue(SessionPropertyName.Element));

            // ApplyConfiguration runs before UpdateDisplay, so the redraw uses the session's
            // current configuration.
            _chartDisplayPanel.ApplyConfiguration(_sessionConfig);

            // Update the display
            _chartDisplayPanel.UpdateDisplay();

            // Update the detail info
            switch (selectedElements)
            {
                // DPM elements: only forward and reflected averages are updated, each in watts and
                // dBm. No peak detail is touched in this branch.
                case ElementsType.DPMElements:
                    // When elements are DPM
                    _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetForwardAverage(DALVETO.Sensor.MeasurementUnits.Watts));
                    _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetForwardAverage(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                    _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetReflectedAverage(DALVETO.Sensor.MeasurementUnits.Watts));
                    _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetReflectedAverage(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                    break;
                // 43 elements: the inner switch decides what the four average details receive, and
                // the if/else after it decides the peak details. Both use the chart's
                // PrimaryMeasurement.
                case ElementsType.FortyThreeElements:
                    // When elements are 43
                    
                    switch (_chartDisplayPanel.PrimaryMeasurement)
                    {
                        // With PositivePeak as the primary measurement, all four average details
                        // are passed null instead of a calculator reading.
                        case DALVETO.Sensor.Measurement.PositivePeak:
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.Watts, null);
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, null);
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.Watts, null);
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, null);
                            break;
                        // PeakAverage as the primary measurement gets the same null averages as
                        // PositivePeak.
                        case DALVETO.Sensor.Measurement.PeakAverage:
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.Watts, null);
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, null);
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.Watts, null);
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, null);
                            break;
                        // Any other primary measurement gets the same averages as the DPM branch,
                        // e.g. ForwardAverage as primary shows forward and reflected averages in
                        // both units.
                        default:
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetForwardAverage(DALVETO.Sensor.MeasurementUnits.Watts));
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetForwardAverage(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetReflectedAverage(DALVETO.Sensor.MeasurementUnits.Watts));
                            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetReflectedAverage(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                            break;

                    }

                    // Peak details are updated only when the primary measurement is PositivePeak
                    // or PeakAverage. For any other primary measurement with 43 elements, this
                    // pass leaves them as they were.
                    if (_chartDisplayPanel.PrimaryMeasurement == DALVETO.Sensor.Measurement.PositivePeak)
                    {
                        // When Element = 43 and mode = Peak
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetPositivePeak(DALVETO.Sensor.MeasurementUnits.Watts));
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetPositivePeak(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetNegativePeak(DALVETO.Sensor.MeasurementUnits.Watts));
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetNegativePeak(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetPeakAverage(DALVETO.Sensor.MeasurementUnits.Watts));
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetPeakAverage(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                    }
                    else if (_chartDisplayPanel.PrimaryMeasurement == DALVETO.Sensor.Measurement.PeakAverage)
                    {
                        // When Element = 43 and mode = Peak Average
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, DALVETO.Sensor.MeasurementUnits.Watts, null);
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, null);
                        // In PeakAverage mode the negative peak is still read in both units, while
                        // the positive peak detail on the line above is passed null.
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetNegativePeak(DALVETO.Sensor.MeasurementUnits.Watts));
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetNegativePeak(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetPositivePeak(DALVETO.Sensor.MeasurementUnits.Watts));
                        _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetPositivePeak(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                    }
                    break;
            }

     
            // These overloads take no unit. Match figures come from the calculator on every
            // refresh, whatever the element or primary measurement.
            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.VSWR, calc.GetVSWR());
            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReturnLoss, calc.GetReturnLoss());
            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.Rho, calc.GetRho());
            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.MatchEfficiency, calc.GetEfficiencyPercentage());
            _chartDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedPercentage, calc.GetReflectedPercentage());
        }

        /// <summary>
        /// Analog refresh. The analog panel shows one unit at a time, taken from its own Units
        /// property, so each reading is requested once in that unit rather than in both watts and
        /// dBm. No charting-setting check applies here. Limit warnings are processed after every
        /// detail has been set.
        /// </summary>
        protected override void UpdateAnalogDisplay()
        {
            PowerSensor5010Calculator calc = (PowerSensor5010Calculator)_calculator;
            // Read once at the start, so every reading in this pass uses the same unit. For
            // example, with dBm selected, the forward and reflected averages and the peaks are all
            // requested in dBm.
            MeasurementUnits units = _analogDisplayPanel.Units;
            ElementsType selectedElements = (ElementsType)EnumUtils.Parse(typeof(ElementsType), _sessionConfig.GetPropertyValue(SessionPropertyName.Element));


            // Update the display
            _analogDisplayPanel.UpdateDisplay();

            // Averages are sent for every element and mode here. For 43 elements in a peak mode,
            // the chart method above passes null for them instead.
            _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, calc.GetForwardAverage(units));
            _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, calc.GetReflectedAverage(units));

            // For DPM elements the analog peak details are never touched, and only averages and
            // match figures are refreshed.
            if (selectedElements == ElementsType.FortyThreeElements)
            {
                // Mode = Peak
                if (_analogDisplayPanel.PrimaryMeasurement == DALVETO.Sensor.Measurement.PositivePeak)
                {

                    _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, calc.GetPositivePeak(units));
                    _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, calc.GetNegativePeak(units));
                    _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, calc.GetPeakAverage(units));

                }
                else if (_analogDisplayPanel.PrimaryMeasurement == DALVETO.Sensor.Measurement.PeakAverage)
                {
                    // Mode = Peak Average
                    _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, null);
                    // The PositivePeak detail is set to null on the line above, and NegativePeak
                    // still gets a calculator reading in the panel's unit.
                    _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, calc.GetNegativePeak(units));
                    _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, calc.GetPositivePeak(units));

                }
            }

            // The match figures are unitless and sent for every element, the same as on the chart.
            _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.VSWR, calc.GetVSWR());
            _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReturnLoss, calc.GetReturnLoss());
            _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.Rho, calc.GetRho());
            _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.MatchEfficiency, calc.GetEfficiencyPercentage());
            _analogDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedPercentage, calc.GetReflectedPercentage());

            // Runs last, after every detail of this pass has been pushed to the panel, and
            // receives the session's limit set.
            _analogDisplayPanel.ProcessLimitWarnings(this._sessionConfig.Limits);
        }

        /// <summary>
        /// Digital refresh. It combines both units for averages and peaks with temperature and the
        /// match figures. It then adds a block of session settings shown as text: offsets, scales,
        /// element and range. Like the analog method, it never checks the charting setting, and it
        /// finishes with limit warnings.
        /// </summary>
        protected override void UpdateDigitalDisplay()
        {
            PowerSensor5010Calculator calc = (PowerSensor5010Calculator)_calculator;
            ElementsType selectedElements = (ElementsType)EnumUtils.Parse(typeof(ElementsType), _sessionConfig.GetPropertyValue(SessionPropertyName.Element));


            // Update the display
            _digitalDisplayPanel.UpdateDisplay();

            // Averages in watts and dBm are sent for every element, before any peak logic.
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetForwardAverage(DALVETO.Sensor.MeasurementUnits.Watts));
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ForwardAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetForwardAverage(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetReflectedAverage(DALVETO.Sensor.MeasurementUnits.Watts));
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetReflectedAverage(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));

            // Peak selection follows the same rules as the analog panel, but each value is sent in
            // both watts and dBm. For DPM elements the peak details are left untouched.
            if (selectedElements == ElementsType.FortyThreeElements)
            {
                // Mode = Peak
                if (_digitalDisplayPanel.PrimaryMeasurement == DALVETO.Sensor.Measurement.PositivePeak)
                {

                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetPositivePeak(DALVETO.Sensor.MeasurementUnits.Watts));
                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetPositivePeak(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));

                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetNegativePeak(DALVETO.Sensor.MeasurementUnits.Watts));
                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetNegativePeak(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));

                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetPeakAverage(DALVETO.Sensor.MeasurementUnits.Watts));
                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetPeakAverage(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));

                }
                else if (_digitalDisplayPanel.PrimaryMeasurement == DALVETO.Sensor.Measurement.PeakAverage)
                {
                    // Mode = Peak Average
                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, DALVETO.Sensor.MeasurementUnits.Watts, null);
                    // In PeakAverage mode the positive peak is passed null in both units, while
                    // NegativePeak and PeakAverage below still get calculator readings.
                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PositivePeak, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, null);

                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetNegativePeak(DALVETO.Sensor.MeasurementUnits.Watts));
                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.NegativePeak, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetNegativePeak(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));

                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, DALVETO.Sensor.MeasurementUnits.Watts, calc.GetPositivePeak(DALVETO.Sensor.MeasurementUnits.Watts));
                    _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.PeakAverage, DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts, calc.GetPositivePeak(DALVETO.Sensor.MeasurementUnits.DecibelMilliWatts));
                }
            }

            // Temperature is pushed only to the digital panel among the three refresh methods.
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.Temperature, calc.GetTemperature());
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.VSWR, calc.GetVSWR());
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReturnLoss, calc.GetReturnLoss());
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.Rho, calc.GetRho());
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.MatchEfficiency, calc.GetEfficiencyPercentage());
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.Measurement.ReflectedPercentage, calc.GetReflectedPercentage());

            // Offsets are stored without a unit, and " dB" is appended for display, e.g. a stored
            // value of 1.5 shows as "1.5 dB". The InputOffset and MatchOffset branches of
            // SessionPropertyChangedHandler format the same way, so both paths show identical
            // text.
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.SessionPropertyName.InputOffset, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.InputOffset) + " dB");
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.SessionPropertyName.MatchOffset, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.MatchOffset) + " dB");
            // Scale, element and range settings are shown as their stored strings with no added
            // unit.
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.SessionPropertyName.ForwardScale, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.ForwardScale));
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.SessionPropertyName.ReflectedScale, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.ReflectedScale));
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.SessionPropertyName.Element, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.Element));
            _digitalDisplayPanel.UpdateDetail(DALVETO.Sensor.SessionPropertyName.Range, _sessionConfig.GetPropertyValue(DALVETO.Sensor.SessionPropertyName.Range));

            // Limit warnings come after every detail, including the settings text, has been
            // updated for this pass.
            _digitalDisplayPanel.ProcessLimitWarnings(_sessionConfig.Limits);
        }

        /// <summary>
        /// Runs the base handler first, then handles the property by name. Properties with no case
        /// here fall out of the switch and do nothing, the same as the explicit empty cases at the
        /// end. Several branches parse property.Value with bool, int or double Parse, which throw
        /// FormatException on text they cannot read.
        /// </summary>
        protected override void SessionPropertyChangedHandler(SessionProperty property)
        {
            base.SessionPropertyChangedHandler(property);
            string forwardScaleName;
            string reflectedScaleName;
        

            switch (property.Name)
            {
                // The title combines the sensor type, the localized "PowerSensor.Text" resource
                // and the session name in quotes, e.g. a session named Bench ends the title with -
                // "Bench".
                case SessionPropertyName.SessionName:
                    // Session Name
                    Text = SensorType + " " + ResourceManager.GetString("PowerSensor.Text") + " - \"" + property.Value + "\"";
                    break;
                case SessionPropertyName.InputOffset:
                    // Input Offset
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.InputOffset, property.Value + " dB");
                    // UpdateMeasurementScales is called after each offset change, as it is for
                    // scale and range changes.
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.MatchOffset:
                    // Match Offset
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.MatchOffset, property.Value + " dB");
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.ForwardScale:
                    // Forward Scale
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.ForwardScale, property.Value);
                    // The menu item is found by name. The name is built from the scale value
                    // stored in the session, not property.Value, with spaces removed, e.g. a value
                    // "10 W" gives "forwardScale10WToolStripMenuItem". The DropDownItems string
                    // indexer returns null if no item has that name.
                    forwardScaleName = "forwardScale" + _sessionConfig.GetPropertyValue(SessionPropertyName.ForwardScale).Replace(" ", "") + "ToolStripMenuItem";
                    // MutexCheckMenuItem is passed the found item and its parent menu, so only one
                    // scale entry in that menu is meant to end up checked.
                    FormUtilities.MutexCheckMenuItem((ToolStripMenuItem)forwardScaleToolStripMenuItem.DropDownItems[forwardScaleName], forwardScaleToolStripMenuItem);
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.ReflectedScale:
                    // Reflected Scale
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.ReflectedScale, property.Value);
                    // The reflected scale uses the same lookup, with a "reflectedScale" prefix and
                    // the reflected scale menu.
                    reflectedScaleName = "reflectedScale" + _sessionConfig.GetPropertyValue(SessionPropertyName.ReflectedScale).Replace(" ", "") + "ToolStripMenuItem";
                    FormUtilities.MutexCheckMenuItem((ToolStripMenuItem)reflectedScaleToolStripMenuItem.DropDownItems[reflectedScaleName], reflectedScaleToolStripMenuItem);
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.Element:
                    // Element

                    if (property.Value.Equals(EnumUtils.GetDescription(ElementsType.DPMElements)))
                    {
                        // Only an exact match with the DPM Description checks the DPM item. Any
                        // other value, including unexpected text, checks the 43 item.
                        FormUtilities.MutexCheckMenuItem(DPMToolStripMenuItem, elementToolStripMenuItem);
                    }
                    else
                    {
                        FormUtilities.MutexCheckMenuItem(fourtyThreeToolStripMenuItem, elementToolStripMenuItem);
                    }

                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.Element, property.Value);
                    break;
                case SessionPropertyName.Range:
                    // Measurement Range
                    if (property.Value.Equals(MeterRange.Auto.ToString()))
                    {
                        // Only the exact string form of MeterRange.Auto selects the Auto item, and
                        // any other value checks the Full item.
                        FormUtilities.MutexCheckMenuItem(rangeAutoToolStripMenuItem, rangeToolStripMenuItem);
                    }
                    else
                    {
                        FormUtilities.MutexCheckMenuItem(rangeFullToolStripMenuItem, rangeToolStripMenuItem);
                    }

                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.Range, property.Value);
                    // AutoScale is switched on for all three panels only when the range is Auto.
                    // Each panel's flag is computed from the same string comparison.
                    _digitalDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    _analogDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    _chartDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    // Called after the AutoScale flags on all three panels have been set.
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.SmoothingEnabled:
                    // SmoothingEnabled
                    _calculator.SmoothingEnabled = bool.Parse(property.Value);
                    smoothingEnabledToolStripMenuItem.Checked = bool.Parse(property.Value);
                    break;
                case SessionPropertyName.SmoothingSampleCount:
                    // SmoothingSampleCount
                    _calculator.SmoothingSampleCount = int.Parse(property.Value);
                    break;
                case SessionPropertyName.RelativeReferenceEnabled:
                    // RelativeReferenceEnabled
                    _calculator.RelativeReferenceEnabled = bool.Parse(property.Value);
                    relativeReferenceEnabledToolStripMenuItem.Checked = bool.Parse(property.Value);
                    break;
                case SessionPropertyName.RelativeReference:
                    // RelativeReference
                    _calculator.RelativeReference = double.Parse(property.Value);
                    break;
                case SessionPropertyName.FowardReflectedScaleRatioEnabled:
                    // Toggling ratio mode
                    forwardReflectRatioToolStripMenuItem.Checked = bool.Parse(property.Value);
                    // Ratio mode disables both the reflected-scale button and its menu. The
                    // chained assignment gives both the same value, the inverse of the ratio menu
                    // check.
                    btnReflectedScale.Enabled = reflectedScaleToolStripMenuItem.Enabled = !forwardReflectRatioToolStripMenuItem.Checked;

                    // The ratio button's selected look follows the menu check set just above, not
                    // property.Value directly.
                    if (forwardReflectRatioToolStripMenuItem.Checked)
                    {
                        FormUtilities.SelectButton(btnForwardReflectedRatio);
                    }
                    else
                    {
                        FormUtilities.DeselectButton(btnForwardReflectedRatio);
                    }
                    break;
                case SessionPropertyName.LoggingEnabled:
                    // Enabling/Disabling logging
                    if (!Directory.Exists(SessionLogger.LogDirectory))
                    {
                        // If the log directory does not exist, the preferences dialog opens
                        // modally and this handler waits for it to close. It then carries on
                        // regardless of whether the directory exists afterwards.
                        new frmPreferences().ShowDialog(this);
                    }

                    // The menu check is set from the property before the logging branches run.
                    enableDataLoggingToolStripMenuItem.Checked = bool.Parse(property.Value);

                    if (bool.Parse(property.Value))
                    {
                        lblLoggingStatus.Text = ResourceManager.GetString("LoggingOn.Text");
                        // A new logger is created from the sensor and session configuration each
                        // time logging is switched on. The off branch changes only the status text
                        // here.
                        _sessionLogger =SessionLogger.Create(_sensor, _sessionConfig);
                    }
                    else
                    {
                        lblLoggingStatus.Text = ResourceManager.GetString("LoggingOff.Text");
                    }

                    // The status label is blue when logging is on and black when it is off.
                    lblLoggingStatus.ForeColor = (bool.Parse(property.Value) ? Color.Blue : Color.Black);
                    break;
                case SessionPropertyName.Measurement:

                    // The stored measurement is parsed to the enum and replayed as a menu click,
                    // so the menu item's Click handler performs the switch. Peak and NegativePeak
                    // have no item here and change nothing.
                    DALVETO.Sensor.Measurement measurement = (DALVETO.Sensor.Measurement)EnumUtils.Parse(typeof(DALVETO.Sensor.Measurement), property.Value);

                    switch (measurement)
                    {
                        case DALVETO.Sensor.Measurement.ForwardAverage:
                            // PerformClick raises the item's Click event as though the user had
                            // clicked it, so anything wired to that click runs as well.
                            forwardAverageToolStripMenuItem.PerformClick();
                            break;
                        case DALVETO.Sensor.Measurement.ReflectedAverage:
                            reflectedAverageToolStripMenuItem.PerformClick();
                            break;
                        case DALVETO.Sensor.Measurement.Match:
                            matchToolStripMenuItem.PerformClick();
                            break;
                        case DALVETO.Sensor.Measurement.PositivePeak:
                            forwardPeakToolStripMenuItem.PerformClick();
                            break;
                        case DALVETO.Sensor.Measurement.Peak:
                        case DALVETO.Sensor.Measurement.NegativePeak:
                            break;
                        case DALVETO.Sensor.Measurement.PeakAverage:
                            forwardPeakAverageToolStripMenuItem.PerformClick();
                            break;
                        default:
                            break;
                    }
                    break;
                case SessionPropertyName.MatchMeasurement:

                    // The match measurement is replayed the same way through its menu items.
                    // Values outside the five listed fall to the default case and do nothing.
                    DALVETO.Sensor.Measurement matchMeasurement = (DALVETO.Sensor.Measurement)EnumUtils.Parse(typeof(DALVETO.Sensor.Measurement), property.Value);

                    switch (matchMeasurement)
                    {
                        case DALVETO.Sensor.Measurement.VSWR:
                            VSWRToolStripMenuItem.PerformClick();
                            break;
                        case DALVETO.Sensor.Measurement.ReturnLoss:
                            returnLossDecibelToolStripMenuItem.PerformClick();
                            break;
                        case DALVETO.Sensor.Measurement.Rho:
                            rhoToolStripMenuItem.PerformClick();
                            break;
                        case DALVETO.Sensor.Measurement.ReflectedPercentage:
                            reflectedToolStripMenuItem.PerformClick();
                            break;
                        case DALVETO.Sensor.Measurement.MatchEfficiency:
                            efficiencyToolStripMenuItem.PerformClick();
                            break;
                        default:
                            break;
                    }
                    break;
                case SessionPropertyName.Units:
                    // Units

                    if (property.Value.Equals(MeasurementUnits.Watts.ToString()))
                    {
                        // Only the exact string form of MeasurementUnits.Watts clicks the watts
                        // item, and any other value selects dBm.
                        wattsToolStripMenuItem.PerformClick();
                    }
                    else
                    {
                        dBmToolStripMenuItem.PerformClick();
                    }

                    break;
                // These properties are listed only to do nothing here, and the base handler has
                // already run for them.
                case SessionPropertyName.LoggingSamplingInterval:
                case SessionPropertyName.LoggingFormat:
                case SessionPropertyName.LoggingTriggerMeasurement:
                case SessionPropertyName.LoggingTriggerValue:
                case SessionPropertyName.LoggingEvent:
                case SessionPropertyName.DutyCycle:
                case SessionPropertyName.Filter:
                case SessionPropertyName.CCDFLimit:
                    break;
            }
        }

        /// <summary>
        /// After the base class handles the limit, the same limit object goes to the digital,
        /// analog and chart panels in turn.
        /// </summary>
        protected override void SensorLimitChangedHandler(SensorLimit limit)
        {
            base.SensorLimitChangedHandler(limit);

            _digitalDisplayPanel.UpdateLimit(limit);
            _analogDisplayPanel.UpdateLimit(limit);
            _chartDisplayPanel.UpdateLimit(limit);
        }

        #endregion Method Overrides

    }
}

/*
 * Drives the real display panels (digital, analog meter and chart) and the axis dialog inside a
 * live sensor window and checks what they show. PanelHost is a sensor window built around one
 * panel: its constructor sets up a 5010 configuration and calculator, and Feed pushes one reading
 * through the calculator and onto the panel. A 50 ms timer answers each modal message box with Yes
 * and counts it, so code that asks for confirmation never blocks a test. Tests reach private
 * controls and handlers by name through Field, Get and Call, and run their bodies through Run.
 */
using System;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using DALVETO.UI;
using DALVETO.UI.CustomControls;
using DALVETO.UI.Forms;
using NationalInstruments.UI;
using NationalInstruments.UI.WindowsForms;
using Xunit;

namespace DALVETO.Tests
{
    /// <summary>
    /// A sensor window holding one display panel, fed with SensorRecords through the 5010
    /// calculator the way the 5010 window's Update*Display methods feed its panels.
    /// </summary>
    internal sealed class PanelHost : frmPowerSensor
    {
        /// <summary>
        /// The panel under test; it fills the window and receives every update that Feed makes.
        /// </summary>
        public readonly DisplayPanel Panel;
        /// <summary>Answers every message box with Yes.</summary>
        private readonly System.Windows.Forms.Timer _closer = new System.Windows.Forms.Timer { Interval = 50 };
        /// <summary>
        /// How many message boxes the timer has answered since the host was built; tests use it to
        /// check that a prompt was shown.
        /// </summary>
        public int MessageBoxes;

        public PanelHost(DisplayPanel panel)
        {
            // The sampling interval goes into the configuration before the calculator is built
            // from it, so the calculator starts from a configuration that already holds it.
            _sessionConfig = new SessionConfiguration("5010");
            _sessionConfig.SetProperty(SessionPropertyName.LoggingSamplingInterval, "500");
            _calculator = new PowerSensor5010Calculator(_sessionConfig);
            Panel = panel;
            Panel.Dock = DockStyle.Fill;
            Controls.Add(Panel);
            Size = new System.Drawing.Size(640, 480);
            // A modal message box runs its own message loop, and that loop still raises this
            // timer's ticks; that is how a blocking prompt gets answered.
            _closer.Tick += delegate
            {
                // The DialogResult check skips a box already answered but not yet closed, and the
                // break answers at most one box per tick.
                foreach (Form f in Application.OpenForms)
                    if (f.Modal && f.GetType().Name == "MessageBoxForm" && f.DialogResult == DialogResult.None)
                    {
                        MessageBoxes++;
                        f.DialogResult = DialogResult.Yes;
                        break;
                    }
            };
            _closer.Start();
            // The window is shown and pending messages are pumped before the view table and units
            // are applied.
            Show();
            Application.DoEvents();
            // As the sensor windows' InitializeDisplayPanels: forward average with reflected and match.
            DetailViewTable view = new DetailViewTable();
            view.AddView(Measurement.ForwardAverage, Measurement.ReflectedAverage, Measurement.Match);
            Panel.ViewTable = view;
            Panel.Units = MeasurementUnits.Watts;
        }

        /// <summary>
        /// Exposes the calculator the window's own code uses, typed as the base class.
        /// </summary>
        public PowerSensorCalculator Calc { get { return _calculator; } }

        /// <summary>One reading through the calculator, then onto the panel as the 5010 window does.</summary>
        public void Feed(double forwardWatts, long timestamp = 0, double reflectedWatts = 0.1)
        {
            // The reflected power defaults to 0.1 W, which the panels' secondary label shows as
            // 100.00 mW.
            SensorRecord record = new SensorRecord();
            record.ForwardPower = forwardWatts;
            record.ReflectedPower = reflectedWatts;
            record.Timestamp = timestamp;
            _calculator.Calculate(record);
            // This cast cannot fail here, because the constructor always stores a 5010 calculator.
            PowerSensor5010Calculator calc = (PowerSensor5010Calculator)_calculator;

            Panel.UpdateDisplay();
            // The analog panel takes detail values in the panel's current units only; the other
            // panels take them once per unit, for both watts and dBm.
            if (Panel is AnalogDisplayPanel)
            {
                Panel.UpdateDetail(Measurement.ForwardAverage, calc.GetForwardAverage(Panel.Units));
                Panel.UpdateDetail(Measurement.ReflectedAverage, calc.GetReflectedAverage(Panel.Units));
            }
            else
            {
                foreach (MeasurementUnits u in new[] { MeasurementUnits.Watts, MeasurementUnits.DecibelMilliWatts })
                {
                    Panel.UpdateDetail(Measurement.ForwardAverage, u, calc.GetForwardAverage(u));
                    Panel.UpdateDetail(Measurement.ReflectedAverage, u, calc.GetReflectedAverage(u));
                }
            }
            // The input offset is always sent as the fixed text "0.0 dB"; the digital tests check
            // that text in its detail cell.
            Panel.UpdateDetail(Measurement.VSWR, calc.GetVSWR());
            Panel.UpdateDetail(SessionPropertyName.InputOffset, "0.0 dB");
            // Limit warnings go only to the digital and analog panels, so a chart panel gets no
            // limit processing here.
            DigitalDisplayPanel digital = Panel as DigitalDisplayPanel;
            if (digital != null) digital.ProcessLimitWarnings(_sessionConfig.Limits);
            AnalogDisplayPanel analog = Panel as AnalogDisplayPanel;
            if (analog != null) analog.ProcessLimitWarnings(_sessionConfig.Limits);
            // Pumps messages so that label and control updates are done before the test reads
            // them.
            Application.DoEvents();
        }

        /// <summary>
        /// Reads a private field of the panel by name; a wrong type argument ends in an
        /// InvalidCastException.
        /// </summary>
        public T Get<T>(string field) { return (T)Field(Panel, field); }

        /// <summary>
        /// Hands the lookup to MainWindow.Field, which takes any object, so it also reaches the
        /// dialogs' controls.
        /// </summary>
        public static object Field(object o, string name) { return MainWindow.Field<object>(o, name); }

        public static void Call(object o, string method, params object[] args)
        {
            // Finds only non-public instance methods; if the name is not found, GetMethod returns
            // null and the Invoke call throws a NullReferenceException.
            o.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(o, args);
        }

        protected override void Dispose(bool disposing)
        {
            // Disposing the timer stops its ticks, so it cannot answer boxes for a later test
            // after the window is gone.
            if (disposing) _closer.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>Runs a test body on its own thread, the UI thread of its windows.</summary>
        public static void Run(System.Action body)
        {
            MainWindow.Run(body);
        }
    }

    public class PanelTests
    {
        /// <summary>
        /// Returns the panel and hands back its host through the one-element array. The details
        /// table puts forward average in watts and in dBm in the first row and the input offset in
        /// the second.
        /// </summary>
        private static DigitalDisplayPanel NewDigital(PanelHost[] host)
        {
            DigitalDisplayPanel panel = new DigitalDisplayPanel();
            host[0] = new PanelHost(panel);
            DetailsTable details = new DetailsTable();
            details.Add(Measurement.ForwardAverage, MeasurementUnits.Watts, 0, 0);
            details.Add(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, 1, 0);
            details.Add(SessionPropertyName.InputOffset, 0, 1);
            panel.DetailsTable = details;
            // Shows forward average on the primary label, with the details table visible.
            panel.PrimaryMeasurement = Measurement.ForwardAverage;
            panel.ShowDetails = true;
            return panel;
        }

        [Fact]
        public void DigitalPanelShowsPrimaryAndDetailReadingsInTheChosenUnits()
        {
            PanelHost.Run(() =>
            {
                PanelHost[] host = new PanelHost[1];
                DigitalDisplayPanel panel = NewDigital(host);
                using (host[0])
                {
                    host[0].Feed(12.5);
                    Assert.Equal("12.50 W", host[0].Get<ValueUnitsLabel>("lblPrimaryValue").Text);
                    Assert.Equal(DALVETO.UI.EnumUtils.GetLongDescription(Measurement.ForwardAverage), host[0].Get<Label>("lblPrimaryValueDesc").Text);
                    DetailsTable details = panel.DetailsTable;
                    Assert.Equal("12.50 W", ((Control)details.GetControl(Measurement.ForwardAverage, MeasurementUnits.Watts)).Text);
                    // 12.5 W is 12500 mW, and 10 × log10(12500) is about 40.969, shown as 40.97
                    // dBm.
                    Assert.Equal("40.97 dBm", ((Control)details.GetControl(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts)).Text);
                    Assert.Equal("0.0 dB", ((Control)details.GetControl(SessionPropertyName.InputOffset)).Text);
                    Assert.Equal("100.00 mW", host[0].Get<ValueUnitsLabel>("lblSecondaryValue1").Text);

                    // A units change shows up only with the next reading, so the same 12.5 W is
                    // fed again.
                    panel.Units = MeasurementUnits.DecibelMilliWatts;
                    host[0].Feed(12.5);
                    Assert.Equal("40.97 dBm", host[0].Get<ValueUnitsLabel>("lblPrimaryValue").Text);
                }
            });
        }

        [Fact]
        public void MaxHoldKeepsThePeakUntilReset()
        {
            PanelHost.Run(() =>
            {
                PanelHost[] host = new PanelHost[1];
                DigitalDisplayPanel panel = NewDigital(host);
                using (host[0])
                {
                    ValueUnitsLabel primary = host[0].Get<ValueUnitsLabel>("lblPrimaryValue");
                    panel.MaxHoldEnabled = true;
                    host[0].Feed(12.5);
                    // With hold on, the 5 W reading after 12.5 W leaves the peak on the label.
                    host[0].Feed(5);
                    Assert.Equal("12.50 W", primary.Text);
                    // Another measurement's reset leaves the hold; the displayed one's clears it.
                    panel.ResetMaxHold(Measurement.VSWR);
                    host[0].Feed(5);
                    Assert.Equal("12.50 W", primary.Text);
                    panel.ResetMaxHold(Measurement.ForwardAverage);
                    host[0].Feed(5);
                    Assert.Equal("5.00 W", primary.Text);
                    // With hold off, the label follows each new reading again.
                    panel.MaxHoldEnabled = false;
                    host[0].Feed(2);
                    Assert.Equal("2.00 W", primary.Text);
                }
            });
        }

        [Fact]
        public void CrossedLimitRaisesTheWarning()
        {
            PanelHost.Run(() =>
            {
                PanelHost[] host = new PanelHost[1];
                DigitalDisplayPanel panel = NewDigital(host);
                using (host[0])
                {
                    SessionConfiguration config = host[0].SessionConfiguration;
                    config.SetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Upper, MeasurementUnits.Watts, 10);
                    // UpdateLimit hands the 10 W upper limit to the panel; the LED itself is set
                    // when Feed calls ProcessLimitWarnings.
                    panel.UpdateLimit(config.GetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Upper));
                    Led upper = host[0].Get<Led>("_upperLimitLED");
                    host[0].Feed(5);
                    Assert.False(upper.Value);
                    // 12.5 W crosses the 10 W limit and lights the LED, and the next 5 W reading
                    // turns it off again.
                    host[0].Feed(12.5);
                    Assert.True(upper.Value);
                    host[0].Feed(5);
                    Assert.False(upper.Value);
                }
            });
        }

        [Fact]
        public void AnalogPanelShowsTheReadingOnItsMeterWithLimitWarnings()
        {
            PanelHost.Run(() =>
            {
                AnalogDisplayPanel panel = new AnalogDisplayPanel();
                using (PanelHost host = new PanelHost(panel))
                {
                    SessionConfiguration config = host.SessionConfiguration;
                    // A 20 W lower limit, so the 12.5 W reading below is under it.
                    config.SetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Lower, MeasurementUnits.Watts, 20);
                    panel.PrimaryMeasurement = Measurement.ForwardAverage;
                    Meter meter = host.Get<Meter>("_meter");
                    ScaleRangeFill lowerFill = host.Get<ScaleRangeFill>("_lowerLimitFill");

                    // Fixed scale: the reading on the set range, the lower limit as a band up to it.
                    panel.SetMeterScale(0, 50);
                    host.Feed(12.5);
                    Assert.Equal(0, meter.Range.Minimum);
                    Assert.Equal(50, meter.Range.Maximum);
                    // The meter value is compared to six decimal places.
                    Assert.Equal(12.5, meter.Value, 6);
                    Assert.True(lowerFill.Visible);
                    Assert.Equal(20, lowerFill.Range.Maximum);
                    // 12.5 W is below the 20 W lower limit, so the lower LED is lit.
                    Assert.True(host.Get<Led>("_lowerLimitLED").Value);
                    Assert.Equal("12.50 W", host.Get<ValueUnitsLabel>("lblPrimaryValue").Text);
                    Assert.Equal("100.00 mW", host.Get<ValueUnitsLabel>("lblSecondaryValue1").Text);

                    // Auto scale: the decade around the reading.
                    panel.AutoScale = true;
                    // 300 W lies in the decade from 100 to 1000, which becomes the meter range.
                    host.Feed(300);
                    Assert.Equal(100, meter.Range.Minimum);
                    Assert.Equal(1000, meter.Range.Maximum);
                    Assert.Equal(300, meter.Value, 6);
                    // The test expects the lower band hidden and the LED off once the range runs
                    // from 100 to 1000 and the 300 W reading is above the 20 W limit.
                    Assert.False(lowerFill.Visible);
                    Assert.False(host.Get<Led>("_lowerLimitLED").Value);
                }
            });
        }

        [Fact]
        public void ChartPanelPlotsOverTimeWithMarkersFitAndClear()
        {
            PanelHost.Run(() =>
            {
                // As the preferences dialog sets it on the first run.
                Type settings = typeof(frmPowerSensor).Assembly.GetType("DALVETO.Properties.Settings");
                // Settings.Default is reached by reflection, and the history size is set before
                // the chart panel is created.
                object defaults = settings.GetProperty("Default").GetValue(null, null);
                settings.GetProperty("ChartPlotHistorySize").SetValue(defaults, 10000, null);

                ChartDisplayPanel panel = new ChartDisplayPanel();
                using (PanelHost host = new PanelHost(panel))
                {
                    panel.ApplyConfiguration(host.SessionConfiguration);
                    panel.PrimaryMeasurement = Measurement.ForwardAverage;
                    // Feeds 1, 2, 3, 4 and 5 W with timestamps 0, 1000, 2000, 3000 and 4000.
                    for (int i = 0; i < 5; i++)
                        host.Feed(1 + i, 1000 * i);

                    ScatterPlot plot = ((ChartDisplayPanel.MeasurementPlotTable)PanelHost.Field(panel, "_plots"))
                        .GetPlot(Measurement.ForwardAverage, MeasurementUnits.Watts).Plot;
                    Assert.True(plot.Visible);
                    // The Y values are rounded to nine places before the exact comparison.
                    Assert.Equal(new double[] { 1, 2, 3, 4, 5 }, Array.ConvertAll(plot.GetYData(), v => Math.Round(v, 9)));
                    // The X axis is in hours: the last timestamp, 4000, is shown as 00:00:04, that
                    // is 4 s, and 4 s is 4/3600 of an hour.
                    Assert.Equal(4.0 / 3600, plot.GetXData()[4], 9);
                    Assert.Equal("00:00:04", host.Get<Label>("lblElapsedTime").Text);

                    // Delta markers typed in as elapsed times.
                    MaskedTextBox lower = host.Get<MaskedTextBox>("txtLowerDeltaPos");
                    MaskedTextBox upper = host.Get<MaskedTextBox>("txtUpperDeltaPos");
                    lower.Text = "00:00:01";
                    // A KeyPress carrying '\r' (Enter) is passed to the private handler, which
                    // enters the typed marker position.
                    PanelHost.Call(panel, "txtLowerDeltaPos_KeyPress", lower, new KeyPressEventArgs('\r'));
                    upper.Text = "00:00:03";
                    PanelHost.Call(panel, "txtUpperDeltaPos_KeyPress", upper, new KeyPressEventArgs('\r'));
                    // The expected marker values and their difference, 3 W over 2 s, are as the
                    // panel reports them.
                    Assert.Equal("2 W", host.Get<TextBox>("txtLowerDeltaValue").Text);
                    Assert.Equal("5 W", host.Get<TextBox>("txtUpperDeltaValue").Text);
                    Assert.Equal("3 W (00:00:02)", host.Get<TextBox>("txtDeltaDifference").Text);

                    // Best fit spans the data.
                    host.Get<ToolStripMenuItem>("bestFitDataToolStripMenuItem").PerformClick();
                    // Best fit sets both axes to the span of the data: 0 to 4/3600 h across and 1
                    // to 5 W up.
                    Assert.Equal(0, plot.XAxis.Range.Minimum);
                    Assert.Equal(4.0 / 3600, plot.XAxis.Range.Maximum, 9);
                    Assert.Equal(1, plot.YAxis.Range.Minimum, 9);
                    Assert.Equal(5, plot.YAxis.Range.Maximum, 9);

                    // A units change shows the plot of those units: 1 W is 30 dBm.
                    panel.Units = MeasurementUnits.DecibelMilliWatts;
                    // The chart keeps a separate plot for each unit, and the table returns the dBm
                    // plot for the same measurement.
                    ScatterPlot dBm = ((ChartDisplayPanel.MeasurementPlotTable)PanelHost.Field(panel, "_plots"))
                        .GetPlot(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts).Plot;
                    Assert.True(dBm.Visible);
                    Assert.False(plot.Visible);
                    // The first point was 1 W, which is 1000 mW, and 10 × log10(1000) = 30 dBm.
                    Assert.Equal(30, dBm.GetYData()[0], 9);

                    // Clearing the history asks first.
                    host.Get<ToolStripMenuItem>("clearPlotHistoryToolStripMenuItem").PerformClick();
                    // The confirmation box was counted and answered Yes by the timer, so the watts
                    // plot is emptied.
                    Assert.Equal(1, host.MessageBoxes);
                    Assert.Empty(plot.GetXData());
                }
            });
        }

        private static dlgEditAxis OpenAxisDialog(Axis axis, dlgEditAxis.InputFormat format)
        {
            // The dialog receives the helper's own copy of the reference, so tests see only the
            // changes it makes to the axis object they passed, through their own variable.
            dlgEditAxis dlg = new dlgEditAxis(ref axis, format);
            // Show rather than ShowDialog, so the test keeps running and can set the dialog's
            // controls itself.
            dlg.Show();
            Application.DoEvents();
            return dlg;
        }

        [Fact]
        public void AxisDialogSetsARangeOrAutoScaleAndRefusesAnInvalidRange()
        {
            PanelHost.Run(() =>
            {
                // The host here is only a window that owns message loop handling and the box
                // counter; its panel plays no part.
                using (PanelHost host = new PanelHost(new DigitalDisplayPanel()))
                {
                    YAxis y = new YAxis();
                    y.Range = new Range(0, 10);
                    y.Mode = AxisMode.AutoScaleLoose;
                    dlgEditAxis dlg = OpenAxisDialog(y, dlgEditAxis.InputFormat.Real);
                    ((RadioButton)PanelHost.Field(dlg, "rdoManual")).Checked = true;
                    ((NumericUpDown)PanelHost.Field(dlg, "nudMinimum")).Value = 2;
                    ((NumericUpDown)PanelHost.Field(dlg, "nudMaximum")).Value = 7.5m;
                    ((Button)PanelHost.Field(dlg, "btnUpdate")).PerformClick();
                    Assert.Equal(DialogResult.OK, dlg.DialogResult);
                    // Choosing a manual range switches the axis to a fixed mode with the typed
                    // bounds.
                    Assert.Equal(AxisMode.Fixed, y.Mode);
                    Assert.Equal(2, y.Range.Minimum);
                    Assert.Equal(7.5, y.Range.Maximum);

                    // Minimum above maximum: reported, the axis keeps its mode and range, the dialog stays.
                    y.Mode = AxisMode.AutoScaleLoose;
                    dlg = OpenAxisDialog(y, dlgEditAxis.InputFormat.Real);
                    ((RadioButton)PanelHost.Field(dlg, "rdoManual")).Checked = true;
                    ((NumericUpDown)PanelHost.Field(dlg, "nudMinimum")).Value = 9;
                    ((NumericUpDown)PanelHost.Field(dlg, "nudMaximum")).Value = 1;
                    ((Button)PanelHost.Field(dlg, "btnUpdate")).PerformClick();
                    // A fresh host, so this single count is the error box for minimum 9 above
                    // maximum 1.
                    Assert.Equal(1, host.MessageBoxes);
                    Assert.True(dlg.Visible);
                    Assert.Equal(AxisMode.AutoScaleLoose, y.Mode);
                    Assert.Equal(7.5, y.Range.Maximum);
                    dlg.Close();

                    // Elapsed time axis: typed as h:m:s, or switched to auto scale.
                    XAxis x = new XAxis();
                    // 1/60 of an hour is one minute, which the dialog shows as "01" in the maximum
                    // minutes box.
                    x.Range = new Range(0, 1.0 / 60);
                    x.Mode = AxisMode.Fixed;
                    dlg = OpenAxisDialog(x, dlgEditAxis.InputFormat.ElapsedTime);
                    Assert.Equal("01", ((TextBox)PanelHost.Field(dlg, "txtMaxMinutes")).Text);
                    ((TextBox)PanelHost.Field(dlg, "txtMaxHours")).Text = "1";
                    ((TextBox)PanelHost.Field(dlg, "txtMaxMinutes")).Text = "30";
                    ((Button)PanelHost.Field(dlg, "btnUpdate")).PerformClick();
                    // 1 h plus 30 min is 1.5 hours, in the same hour units as the chart's elapsed
                    // time axis.
                    Assert.Equal(1.5, x.Range.Maximum, 9);
                    dlg = OpenAxisDialog(x, dlgEditAxis.InputFormat.ElapsedTime);
                    ((RadioButton)PanelHost.Field(dlg, "rdoAutoScale")).Checked = true;
                    ((Button)PanelHost.Field(dlg, "btnUpdate")).PerformClick();
                    // Choosing auto scale sets the loose auto scale mode, whatever the axis had
                    // before.
                    Assert.Equal(AxisMode.AutoScaleLoose, x.Mode);
                }
            });
        }
    }
}

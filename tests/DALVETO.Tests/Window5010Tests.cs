/*
 * Drives the 5010 and 7020 sensor windows through their menus and buttons on simulated sensors. It
 * checks the results in the window's controls, its SessionConfiguration, the sensor state and the
 * log folder. Every test body runs inside S.Run and opens the window in a using block on an S
 * session. The session is built either from a model and a simulated power string or, for replay,
 * from a validated SensorLog. The helpers read private panel fields and click scale items that are
 * built at run time. Dialog captions are compared with resource strings chosen per model by Text,
 * and typed input and dialog answers are queued before the click that needs them.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using DALVETO.UI.CustomControls;
using DALVETO.UI.Forms;
using NationalInstruments.UI.WindowsForms;
using Xunit;
using S = DALVETO.Tests.Window501xSession;

namespace DALVETO.Tests
{
    /// <summary>
    /// The jobs of the 5010 and the 7020 window (the 7020's menus are a subset of the 5010's), each on a
    /// simulated HID sensor of that model, opened as frmMain opens a session.
    /// </summary>
    [Collection("Window501x")]
    public class Window5010Tests
    {
        /// <summary>
        /// Theory data gives a model and a simulated power string; SmoothingAndRelativeReference
        /// reads the second field as the forward power in watts.
        /// </summary>
        public static IEnumerable<object[]> Models
        {
            get
            {
                yield return new object[] { "5010", "5010:100:2.5" };
                yield return new object[] { "7020", "7020:30:1.5" };
            }
        }

        /// <summary>The 5010 window reads the UI strings, the 7020 window mostly the sensor strings.</summary>
        private static string Text(string model, string key)
        {
            // Lookups for the 7020 go to the sensor resources, and all others go to the UI
            // resources.
            return model == "7020" ? DALVETO.Sensor.ResourceManager.GetString(key) : DALVETO.UI.ResourceManager.GetString(key);
        }

        internal static ValueUnitsPair Shown(S s, string panel)
        {
            // Reads the panel's private primary value label and returns the value and units it
            // shows.
            return ((ValueUnitsLabel)S.GetField(s.Get<DisplayPanel>(panel), "lblPrimaryValue")).ValueUnitsPair;
        }

        internal static bool LedOn(S s, string panel, string led)
        {
            // Reads the Value of a named private LED on a panel.
            return ((Led)S.GetField(s.Get<DisplayPanel>(panel), led)).Value;
        }

        /// <summary>Clicks an item of the forward or reflected scale menu (built at run time from the scale list).</summary>
        private static void Scale(S s, string menu, string scale)
        {
            // Items are found by name, made of menu plus scale plus the suffix, for example
            // forwardScale100WToolStripMenuItem; DoEvents then processes pending messages so the
            // click's effects are visible to the caller.
            s.Get<ToolStripMenuItem>(menu + "ToolStripMenuItem").DropDownItems[menu + scale + "ToolStripMenuItem"].PerformClick();
            Application.DoEvents();
        }

        [Theory, MemberData(nameof(Models))]
        public void RunHoldAndMaxHold(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // Shown starts the stream; each reading reaches the digital, analog and chart panels.
                    Assert.True(s.WaitFor(() => s.Sensor.IsStreamingData), "streaming");
                    Assert.True(s.NextRecord().ForwardPower > 0, "reading");
                    s.NextRecord();
                    // The digital and analog panels show a positive value, and the chart has
                    // plotted points for its current measurement and units.
                    Assert.True(Shown(s, "_digitalDisplayPanel").Value > 0, "digital");
                    Assert.True(Shown(s, "_analogDisplayPanel").Value > 0, "analog");
                    ChartDisplayPanel chart = s.Get<ChartDisplayPanel>("_chartDisplayPanel");
                    // The plot table is private and is read by reflection.
                    var plots = (ChartDisplayPanel.MeasurementPlotTable)S.GetField(chart, "_plots");
                    Assert.NotEmpty(plots.GetPlot(chart.CurrentMeasurement, chart.Units).Plot.GetYData());

                    s.Click("holdToolStripMenuItem");
                    // Hold stops the stream, unchecks Run and shows the data-stream-off text.
                    Assert.True(s.WaitFor(() => !s.Sensor.IsStreamingData));
                    Assert.False(s.Get<ToolStripMenuItem>("runToolStripMenuItem").Checked);
                    Assert.Equal(Text(model, "DataStreamOff.Text"), s.Get<Label>("lblStreamingStatus").Text);

                    // The Run button restarts the stream.
                    s.Get<Button>("btnRun").PerformClick();
                    Assert.True(s.WaitFor(() => s.Sensor.IsStreamingData));
                    s.NextRecord();

                    // Click returns the item, so its Checked state shows Max Hold on; the second
                    // click turns it off again.
                    Assert.True(s.Click("maxHoldToolStripMenuItem").Checked);
                    Assert.True(s.Get<DisplayPanel>("_digitalDisplayPanel").MaxHoldEnabled);
                    Assert.True(s.Get<DisplayPanel>("_analogDisplayPanel").MaxHoldEnabled);
                    s.Click("maxHoldToolStripMenuItem");
                    Assert.False(s.Get<DisplayPanel>("_analogDisplayPanel").MaxHoldEnabled);
                }
            });
        }

        /// <summary>Zero asks, holds the stream, shows progress and the result; Run and Zero are refused meanwhile.</summary>
        [Theory, MemberData(nameof(Models))]
        public void ZeroCalibration(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    s.NextRecord();
                    // A three-second simulated zero leaves time to click Run and Zero while it is
                    // still running.
                    Environment.SetEnvironmentVariable("HIDSIM_ZERO_MS", "3000");
                    s.Click("zeroToolStripMenuItem");
                    Assert.True(s.WaitFor(() => s.Sensor.IsZeroCalibrating && !s.Sensor.IsStreamingData), "zeroing");
                    Assert.True(s.Get<ToolStripProgressBar>("zeroCalibrationProgressBar").Available, "progress");

                    // The question, then the warnings for Run and Zero while zeroing.
                    s.Click("runToolStripMenuItem");
                    s.Click("zeroToolStripMenuItem");
                    Assert.False(s.Sensor.IsStreamingData);
                    // Run left the stream off, and exactly three dialogs carry the zero caption,
                    // one for each of the three clicks.
                    Assert.Equal(3, s.Dialogs.Count(d => d.EndsWith(Text(model, "ZeroCalibration.Caption"))));

                    // The result message comes when the sensor answers again; the bar is hidden after it.
                    int asked = s.Dialogs.Count;
                    // asked marks the dialogs shown so far, so the completion message is looked
                    // for only among later ones; hiding the bar may take up to ten seconds.
                    Assert.True(s.WaitFor(() => !s.Get<ToolStripProgressBar>("zeroCalibrationProgressBar").Available, 10000), "complete");
                    Assert.Contains(s.Dialogs.Skip(asked), d => d.EndsWith(Text(model, "ZeroCalibrationComplete.Caption")));
                    Assert.False(s.Sensor.IsZeroCalibrating);
                }
            });
        }

        /// <summary>
        /// The measurement the Type menu names is what the sensor is configured with: DPM elements measure
        /// DPM average (no peak types), 43 elements average, peak or peak average, always in watts.
        /// </summary>
        [Fact]
        public void MeasurementTypeSentTo5010()
        {
            S.Run(() =>
            {
                using (S s = new S("5010", "5010:100:2.5"))
                {
                    // The window starts on the DPM element: the sensor gets DPM average in watts
                    // and the peak item is hidden.
                    SensorRecord record = s.NextRecord();
                    Assert.Equal(PowerSensor.MeasurementType.AverageDPM, record.Measurement);
                    Assert.Equal(PowerSensor.PowerUnits.W, record.Units);
                    Assert.False(s.Get<ToolStripMenuItem>("forwardPeakToolStripMenuItem").Available);

                    // Choosing the 43 element stores 43 in the session, shows the peak items and
                    // reconfigures the sensor to 43 average.
                    s.Click("fourtyThreeToolStripMenuItem");
                    Assert.Equal("43", s.Form.SessionConfiguration.GetPropertyValue(SessionPropertyName.Element));
                    Assert.True(s.Get<ToolStripMenuItem>("forwardPeakToolStripMenuItem").Available);
                    Assert.Equal(PowerSensor.MeasurementType.Average43, s.NextRecord().Measurement);

                    // Forward peak makes positive peak the digital panel's primary measurement and
                    // is sent as Peak43.
                    s.Click("forwardPeakToolStripMenuItem");
                    Assert.Equal(Measurement.PositivePeak, s.Get<DisplayPanel>("_digitalDisplayPanel").PrimaryMeasurement);
                    Assert.Equal(PowerSensor.MeasurementType.Peak43, s.NextRecord().Measurement);

                    s.Click("forwardPeakAverageToolStripMenuItem");
                    Assert.Equal(PowerSensor.MeasurementType.PeakAverage43, s.NextRecord().Measurement);

                    // Match goes back to plain 43 average.
                    s.Click("matchToolStripMenuItem");
                    Assert.Equal(PowerSensor.MeasurementType.Average43, s.NextRecord().Measurement);

                    // Back on DPM, reflected average becomes the chart's primary measurement, yet
                    // the sensor is still sent DPM average in watts, and a sensor-configuration
                    // dialog has been shown.
                    s.Click("DPMToolStripMenuItem");
                    s.Click("reflectedAverageToolStripMenuItem");
                    Assert.Equal(Measurement.ReflectedAverage, s.Get<DisplayPanel>("_chartDisplayPanel").PrimaryMeasurement);
                    record = s.NextRecord();
                    Assert.Equal(PowerSensor.MeasurementType.AverageDPM, record.Measurement);
                    Assert.Equal(PowerSensor.PowerUnits.W, record.Units);
                    Assert.Contains(s.Dialogs, d => d.EndsWith(Text("5010", "SensorConfiguration.Caption")));
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void Units(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // dBm reaches the digital and analog panels and is stored in the session under
                    // its enum name.
                    s.Click("dBmToolStripMenuItem");
                    Assert.Equal(MeasurementUnits.DecibelMilliWatts, s.Get<DisplayPanel>("_digitalDisplayPanel").Units);
                    Assert.Equal(MeasurementUnits.DecibelMilliWatts, s.Get<DisplayPanel>("_analogDisplayPanel").Units);
                    Assert.Equal("DecibelMilliWatts", s.Form.SessionConfiguration.GetPropertyValue(SessionPropertyName.Units));
                    s.Click("wattsToolStripMenuItem");
                    Assert.Equal(MeasurementUnits.Watts, s.Get<DisplayPanel>("_chartDisplayPanel").Units);

                    s.Click("matchToolStripMenuItem");
                    var match = new Dictionary<string, Measurement>
                    {
                        { "returnLossDecibel", Measurement.ReturnLoss }, { "rho", Measurement.Rho },
                        { "efficiency", Measurement.MatchEfficiency }, { "reflected", Measurement.ReflectedPercentage },
                        { "VSWR", Measurement.VSWR },
                    };
                    // Each key plus ToolStripMenuItem names a match item; after its click the
                    // measurement must reach the digital panel and be stored in the session by
                    // name.
                    foreach (var m in match)
                    {
                        Assert.True(s.Click(m.Key + "ToolStripMenuItem").Checked);
                        Assert.Equal(m.Value, s.Get<DisplayPanel>("_digitalDisplayPanel").MatchMeasurement);
                        Assert.Equal(m.Value.ToString(), s.Form.SessionConfiguration.GetPropertyValue(SessionPropertyName.MatchMeasurement));
                    }
                }
            });
        }

        /// <summary>
        /// 5010 Configure menu: element, forward and reflected scales from the menu and from "Other...", the 10:1
        /// ratio, and the forward limits that follow the scale (DPM: 2.5 % to full scale; 43: 0 to full scale).
        /// </summary>
        [Fact]
        public void ElementScalesAndRatio5010()
        {
            S.Run(() =>
            {
                using (S s = new S("5010", "5010:100:2.5"))
                {
                    SessionConfiguration config = s.Form.SessionConfiguration;
                    // Reads the forward-average limit of the given type from the live session
                    // configuration.
                    Func<SensorLimit.SensorLimitType, double> limit = t => config.GetSensorLimit(Measurement.ForwardAverage, t).Value;

                    // On DPM the 100 W scale gives limits from 2.5 % of it, 2.5 W, up to 100 W.
                    Scale(s, "forwardScale", "100W");
                    Assert.Equal("100 W", config.GetPropertyValue(SessionPropertyName.ForwardScale));
                    Assert.True(((ToolStripMenuItem)s.Get<ToolStripMenuItem>("forwardScaleToolStripMenuItem").DropDownItems["forwardScale100WToolStripMenuItem"]).Checked);
                    Assert.Equal(2.5, limit(SensorLimit.SensorLimitType.Lower), 6);
                    Assert.Equal(100.0, limit(SensorLimit.SensorLimitType.Upper), 6);
                    // In dBm the DPM meter still starts at 2.5 % of the power: 2.5 W is 33.98 dBm.
                    s.Click("dBmToolStripMenuItem");
                    Assert.Equal(33.98, MainWindow.Field<double>(s.Get<DisplayPanel>("_digitalDisplayPanel"), "_meterMinimum"), 2);
                    s.Click("wattsToolStripMenuItem");

                    s.Click("fourtyThreeToolStripMenuItem");
                    // On the 43 element the lower limit drops to 0.
                    Assert.Equal(0.0, limit(SensorLimit.SensorLimitType.Lower));
                    Assert.True(s.Get<ToolStripMenuItem>("fourtyThreeToolStripMenuItem").Checked);

                    Scale(s, "reflectedScale", "250mW");
                    Assert.Equal("250 mW", config.GetPropertyValue(SessionPropertyName.ReflectedScale));

                    // The 10:1 ratio derives the reflected scale from the forward one, so 100 W
                    // gives 10 W and the reflected menu is disabled; a 5 W forward scale then
                    // gives 500 mW.
                    s.Click("forwardReflectRatioToolStripMenuItem");
                    Assert.Equal("10 W", config.GetPropertyValue(SessionPropertyName.ReflectedScale));
                    Assert.False(s.Get<ToolStripMenuItem>("reflectedScaleToolStripMenuItem").Enabled);
                    Scale(s, "forwardScale", "5W");
                    Assert.Equal("500 mW", config.GetPropertyValue(SessionPropertyName.ReflectedScale));

                    // The queued 75 answers the Other... dialog and becomes a 75 Watts forward
                    // scale and a 75 W upper limit.
                    s.Inputs.Enqueue("75");
                    Scale(s, "forwardScale", "Other...");
                    Assert.Equal("75 Watts", config.GetPropertyValue(SessionPropertyName.ForwardScale));
                    Assert.Equal(75.0, limit(SensorLimit.SensorLimitType.Upper), 6);
                    Assert.Contains(s.Dialogs, d => d.EndsWith(DALVETO.UI.ResourceManager.GetString("SetForwardScale.Caption")));
                }
            });
        }

        /// <summary>Input and match offset (0-100 dB; a value outside is refused and changes nothing) and Range.</summary>
        [Theory, MemberData(nameof(Models))]
        public void OffsetsAndRange(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    SessionConfiguration config = s.Form.SessionConfiguration;
                    // Each offset is entered through the input dialog with the queued value.
                    s.Inputs.Enqueue("3");
                    s.Click("inputOffsetToolStripMenuItem");
                    Assert.Equal(3.0, double.Parse(config.GetPropertyValue(SessionPropertyName.InputOffset)));
                    s.Inputs.Enqueue("2");
                    s.Click("matchOffsetToolStripMenuItem");
                    Assert.Equal(2.0, double.Parse(config.GetPropertyValue(SessionPropertyName.MatchOffset)));

                    // 150 dB is refused with a message and the dialog stays open; it is then cancelled.
                    string invalid = DALVETO.UI.ResourceManager.GetString("InputInvalidFormat.Caption");
                    bool refused = false;
                    // This is a Windows Forms timer, so it ticks on the UI thread while the modal
                    // input dialog runs. It first acknowledges the invalid-format message, found
                    // by its caption, and only on a later tick cancels the input dialog that is
                    // still open.
                    Timer cancel = new Timer { Interval = 50 };
                    cancel.Tick += (o, e) =>
                    {
                        // The form list is copied first because closing forms changes
                        // Application.OpenForms during the loop.
                        foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                        {
                            if (f.Visible && f.Text == invalid)
                            {
                                refused = true;
                                f.DialogResult = DialogResult.OK;
                            }
                            else if (f.Visible && f is dlgInput && refused)
                                ((Button)S.GetField(f, "btnCancel")).PerformClick();
                        }
                    };
                    cancel.Start();
                    s.Inputs.Enqueue("150");
                    s.Click("inputOffsetToolStripMenuItem");
                    // Stopped once the click returns, which happens after the input dialog has
                    // closed.
                    cancel.Stop();
                    Assert.True(refused);
                    // The refused 150 leaves the earlier 3 dB in place.
                    Assert.Equal(3.0, double.Parse(config.GetPropertyValue(SessionPropertyName.InputOffset)));

                    // The side button copies the Range menu into a context menu; its items run the menu's handlers.
                    s.Get<Button>("btnMeterRange").PerformClick();
                    ContextMenuStrip side = s.Get<ContextMenuStrip>("sideButtonsMenuStrip");
                    // The copied Full item is clicked and the side menu closed, then messages are
                    // pumped for 100 ms.
                    side.Items["rangeFullToolStripMenuItem"].PerformClick();
                    side.Close();
                    s.Pump(100);
                    // Full range turns auto scaling off and checks the main Full item; Auto turns
                    // auto scaling back on.
                    Assert.Equal("Full", config.GetPropertyValue(SessionPropertyName.Range));
                    Assert.False(s.Get<DisplayPanel>("_analogDisplayPanel").AutoScale);
                    Assert.True(s.Get<ToolStripMenuItem>("rangeFullToolStripMenuItem").Checked);
                    s.Click("rangeAutoToolStripMenuItem");
                    Assert.True(s.Get<DisplayPanel>("_digitalDisplayPanel").AutoScale);
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void SmoothingAndRelativeReference(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // The window's private calculator is read to see the menu settings arrive.
                    PowerSensorCalculator calculator = s.Get<PowerSensorCalculator>("_calculator");
                    s.Click("smoothingEnabledToolStripMenuItem");
                    Assert.True(calculator.SmoothingEnabled);
                    s.Inputs.Enqueue("5");
                    s.Click("specifyNumberOfReadingsToolStripMenuItem");
                    Assert.Equal(5, calculator.SmoothingSampleCount);

                    s.Click("relativeReferenceEnabledToolStripMenuItem");
                    Assert.True(calculator.RelativeReferenceEnabled);
                    // The reference is typed with its units, and 30 dBm is 1 W.
                    s.Inputs.Enqueue("30 DecibelMilliWatts");
                    s.Click("specifyReferenceToolStripMenuItem");
                    Assert.Equal(1.0, calculator.RelativeReference, 6);

                    // The reading shows against the 1 W reference: 100 W is 10000 %.
                    s.NextRecord();
                    Assert.Equal(MeasurementUnits.Percentage, Shown(s, "_digitalDisplayPanel").Units);
                    // The expected percentage is the forward watts from the power string times
                    // 100, compared to whole numbers.
                    Assert.Equal(double.Parse(power.Split(':')[1]) * 100, Shown(s, "_digitalDisplayPanel").Value, 0);
                }
            });
        }

        /// <summary>
        /// Limits opens frmLimits on the session; a saved limit that the reading crosses lights the panels'
        /// warning LED, one it stays inside does not.
        /// </summary>
        [Theory, MemberData(nameof(Models))]
        public void Limits(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // This only checks that a dialog named frmLimits was shown; the limits are
                    // then set directly on the session.
                    s.Click("limitsToolStripMenuItem");
                    Assert.Contains(s.Dialogs, d => d.StartsWith("frmLimits"));

                    SessionConfiguration config = s.Form.SessionConfiguration;
                    config.SetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Lower, MeasurementUnits.Watts, 0, false);
                    // A 10 W upper limit lies under the simulated forward reading, so both panels'
                    // upper LEDs light; at 1000 W the reading is inside and they stay dark.
                    config.SetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Upper, MeasurementUnits.Watts, 10, true);
                    s.NextRecord();
                    s.NextRecord();
                    Assert.True(LedOn(s, "_digitalDisplayPanel", "_upperLimitLED"));
                    Assert.True(LedOn(s, "_analogDisplayPanel", "_upperLimitLED"));

                    config.SetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Upper, MeasurementUnits.Watts, 1000, true);
                    s.NextRecord();
                    s.NextRecord();
                    Assert.False(LedOn(s, "_digitalDisplayPanel", "_upperLimitLED"));
                    Assert.False(LedOn(s, "_analogDisplayPanel", "_upperLimitLED"));

                    // A VSWR limit has no power units: it lights in dBm as in watts.
                    s.Click("dBmToolStripMenuItem");
                    s.Click("matchToolStripMenuItem");
                    config.SetSensorLimit(Measurement.VSWR, SensorLimit.SensorLimitType.Upper, MeasurementUnits.None, 1.2, true);
                    s.NextRecord();
                    s.NextRecord();
                    Assert.True(LedOn(s, "_digitalDisplayPanel", "_upperLimitLED"));
                    Assert.True(LedOn(s, "_analogDisplayPanel", "_upperLimitLED"));
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void QuickSaveAndLabelSave(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    s.NextRecord();
                    // Files that existed before the click are excluded, so the new quick-save file
                    // can be told apart.
                    string[] before = Directory.GetFiles(S.LogDir);
                    s.Click("quickSaveDataToolStripMenuItem");
                    Assert.Contains(Directory.GetFiles(S.LogDir).Except(before), f => Path.GetFileName(f).StartsWith(s.Sensor.Model + "_"));

                    string label = Path.Combine(S.LogDir, "label" + model + ".xml");
                    // Removed first so that a file from an earlier run cannot satisfy the check.
                    File.Delete(label);
                    // The queued label is the text the label dialog receives, and it names the
                    // saved file.
                    s.Inputs.Enqueue("label" + model);
                    s.Get<Button>("btnLabelAndSaveData").PerformClick();
                    s.Pump(100);
                    Assert.True(File.Exists(label));
                }
            });
        }

        /// <summary>
        /// Logging writes a log that grows while running; Recall Log File replays it in the same window class,
        /// on the chart, with the File menu disabled.
        /// </summary>
        [Theory, MemberData(nameof(Models))]
        public void LoggingAndReplay(string model, string power)
        {
            // Taken outside the window, so the single new XML log can still be found after the
            // window is gone.
            string[] before = Directory.GetFiles(S.LogDir);
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    s.Click("enableDataLoggingToolStripMenuItem");
                    Assert.Equal(Text(model, "LoggingOn.Text"), s.Get<Label>("lblLoggingStatus").Text);
                    s.NextRecord();
                    // The one new XML file is the running log, and its size after a reading is the
                    // baseline for the growth check.
                    string log = Directory.GetFiles(S.LogDir, "*.xml").Except(before).Single();
                    long size = new FileInfo(log).Length;
                    Assert.True(s.WaitFor(() => new FileInfo(log).Length > size));
                }
            });
            // Found again after disposal, when the log has been closed.
            string logFile = Directory.GetFiles(S.LogDir, "*.xml").Except(before).Single();

            SensorLog sensorLog = new SensorLog();
            // The filled SensorLog, not a model, opens the second window, so the log must validate
            // first.
            Assert.True(new SessionLogValidator().Validate(logFile, ref sensorLog));
            S.Run(() =>
            {
                using (S s = new S(sensorLog))
                {
                    // Replay uses the same window class, named frmPowerSensor plus the model, with
                    // the chart selected and in front at child index 0, File disabled, and the
                    // title ending in the log's file name.
                    Assert.Equal("frmPowerSensor" + model, s.Form.GetType().Name);
                    Assert.True(s.Get<ToolStripMenuItem>("chartToolStripMenuItem").Checked);
                    Assert.Equal(0, s.Form.Controls.GetChildIndex(s.Get<Control>("_chartDisplayPanel")));
                    Assert.False(s.Get<ToolStripMenuItem>("fileToolStripMenuItem").Enabled);
                    Assert.False(s.Get<Button>("btnFile").Enabled);
                    Assert.EndsWith(Path.GetFileName(logFile), s.Form.Text);
                }
            });
        }

        /// <summary>A trigger above the reading logs nothing; the plain sample-time event logs every interval.</summary>
        [Fact]
        public void LoggingTriggerNotMet()
        {
            S.Run(() =>
            {
                using (S s = new S("5010", "5010:100:2.5"))
                {
                    SessionConfiguration config = s.Form.SessionConfiguration;
                    // The interval is 100 ms and the trigger is 1000 W, above the reading, so
                    // after three readings nothing has been logged.
                    config.SetProperty(SessionPropertyName.LoggingSamplingInterval, "100");
                    config.SetProperty(SessionPropertyName.LoggingEvent, SessionLogEvent.SampleTimeTriggerAboveLimit);
                    config.SetProperty(SessionPropertyName.LoggingTriggerValue, "1000 W");
                    s.Click("enableDataLoggingToolStripMenuItem");
                    SessionLogger logger = s.Get<SessionLogger>("_sessionLogger");
                    s.NextRecord();
                    s.NextRecord();
                    s.NextRecord();
                    Assert.Same(SensorRecord.Empty, logger.LastLoggedRecord);

                    // Switching the same config to plain sample time lets the logger write within
                    // the wait.
                    config.SetProperty(SessionPropertyName.LoggingEvent, SessionLogEvent.SampleTime);
                    Assert.True(s.WaitFor(() => logger.LastLoggedRecord != SensorRecord.Empty));
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void SettingsDialogsOpen(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    s.Click("loggingSettingsToolStripMenuItem");
                    // Log Folder shows the logging page: its folder field is there to type into.
                    s.Inputs.Enqueue(S.LogDir);
                    // Log Folder takes the queued folder path; the empty input queue afterwards
                    // shows the folder field consumed it.
                    s.Get<Button>("btnLogFolder").PerformClick();
                    s.Pump(100);
                    Assert.Empty(s.Inputs);
                    s.Click("aboutToolStripMenuItem");
                    Assert.Contains(s.Dialogs, d => d.StartsWith("frmLoggingSettings"));
                    Assert.Contains(s.Dialogs, d => d.StartsWith("frmPreferences"));
                    Assert.Contains(s.Dialogs, d => d.StartsWith("frmAboutSensor"));
                    // Messages is indexed like Dialogs, so the about dialog's entry is found by
                    // its position.
                    Assert.StartsWith("Yes", s.Messages[s.Dialogs.FindIndex(d => d.StartsWith("frmAboutSensor"))]);
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void Views(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    s.ShowEachView();

                    // The side groups share one place; the bottom buttons bring theirs to the front.
                    foreach (string group in new[] { "Units", "Configure", "Amplitude", "File", "Type" })
                    {
                        // Each bottom button must bring its panel, named pnl plus the group plus
                        // ButtonGroup, to child index 0, the front of the z-order.
                        s.Get<Button>("btn" + group).PerformClick();
                        Assert.Equal(0, s.Form.Controls.GetChildIndex(s.Get<Control>("pnl" + group + "ButtonGroup")));
                    }

                    s.HideButtonsDetailsAndFullscreen();
                }
            });
        }

        /// <summary>The window's seven menus join the main menu (Help matches the main Help), as frmMain counts them.</summary>
        [Theory, MemberData(nameof(Models))]
        public void MenusMergeIntoMainMenu(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // The main window's menu strip after the merge.
                    ToolStrip main = s.Main.MainMenuStrip;
                    string[] own = { "configure", "type", "amplitude", "units", "limits", "file", "view" };
                    // The seven own items must appear in the main menu in this order and be the
                    // same objects.
                    Assert.Equal(own.Select(m => s.Get<ToolStripMenuItem>(m + "ToolStripMenuItem")),
                                 main.Items.Cast<ToolStripItem>().Where(i => own.Any(m => i.Name == m + "ToolStripMenuItem")));
                    // One Sessions item, seven merged items, Window and Help give 10, with
                    // Sessions first and Window and Help last.
                    Assert.Equal(10, main.Items.Count);
                    Assert.Equal(new[] { "sessionsToolStripMenuItem", "windowToolStripMenuItem", "helpToolStripMenuItem" },
                                 new[] { main.Items[0].Name, main.Items[8].Name, main.Items[9].Name });
                    // The merged Help item holds the about item.
                    Assert.Contains(main.Items.Cast<ToolStripItem>().OfType<ToolStripMenuItem>(),
                                    i => i.Text == "&Help" && i.DropDownItems.Cast<ToolStripItem>().Any(d => d.Name == "aboutToolStripMenuItem"));
                }
            });
        }

        /// <summary>A voltage error reported by the sensor holds the stream and warns once.</summary>
        [Theory, MemberData(nameof(Models))]
        public void VoltageErrorWarning(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    string caption = Text(model, "LowSensorVoltageError.Caption");
                    try
                    {
                        // The flag is set on the simulator while the window streams and cleared in
                        // finally, so later tests see a healthy sensor.
                        Environment.SetEnvironmentVariable("HIDSIM_FLAGS", "2");
                        Assert.True(s.WaitFor(() => s.Dialogs.Any(d => d.EndsWith(caption))));
                    }
                    finally
                    {
                        Environment.SetEnvironmentVariable("HIDSIM_FLAGS", null);
                    }
                    // The stream is held, Hold is checked, the status strip ends with the caption,
                    // and exactly one such warning was shown.
                    Assert.True(s.WaitFor(() => !s.Sensor.IsStreamingData));
                    Assert.True(s.Get<ToolStripMenuItem>("holdToolStripMenuItem").Checked);
                    Assert.EndsWith(caption, s.Get<StatusStrip>("sensorStatusStrip").Items[0].Text);
                    Assert.Single(s.Dialogs, d => d.EndsWith(caption));
                }
            });
        }

        /// <summary>A lost sensor stops the stream and shows it; Run then does nothing.</summary>
        [Theory, MemberData(nameof(Models))]
        public void Disconnect(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    s.NextRecord();
                    // Calls the non-public Disconnect by reflection to simulate a lost device.
                    typeof(PowerSensor).GetMethod("Disconnect", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(s.Sensor, null);
                    s.Pump(100);
                    Assert.True(s.WaitFor(() => !s.Sensor.IsStreamingData));
                    Assert.True(s.Get<ToolStripMenuItem>("holdToolStripMenuItem").Checked);
                    Assert.Equal(DALVETO.UI.ResourceManager.GetString("SensorDisconnected.Text"), s.Get<StatusStrip>("sensorStatusStrip").Items[0].Text);
                    // After the loss, Run leaves its item unchecked.
                    s.Click("runToolStripMenuItem");
                    Assert.False(s.Get<ToolStripMenuItem>("runToolStripMenuItem").Checked);
                }
            });
        }

        /// <summary>Closing asks first: No keeps the session, Yes stops the stream, closes the log and releases the sensor.</summary>
        [Theory, MemberData(nameof(Models))]
        public void Closing(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    s.Click("enableDataLoggingToolStripMenuItem");
                    s.NextRecord();
                    // No answers the close question, so the form stays open and the sensor stays
                    // connected.
                    s.Answers.Enqueue(DialogResult.No);
                    s.Form.Close();
                    Assert.False(s.Form.IsDisposed);
                    Assert.True(s.Sensor.IsConnected());

                    // Captured before the second Close, so its state can still be checked after
                    // the form is disposed.
                    SessionLogger logger = s.Get<SessionLogger>("_sessionLogger");
                    // This Close goes through: the form is disposed, the sensor disconnected and
                    // the log closed.
                    s.Form.Close();
                    Assert.True(s.Form.IsDisposed);
                    Assert.False(s.Sensor.IsConnected());
                    Assert.False(logger.IsOpen);
                }
            });
        }
    }
}

/*
 * Drives the 5011 and 5012 power-sensor window through its menus inside Window501xSession
 * sessions. Each session opens on a simulated sensor, given as a string that names the model and
 * its forward and reflected power in watts. The tests check what reaches the sensor, the display
 * panels, the calculator, the session configuration and the log directory. Every test wraps its
 * work in S.Run and disposes the session at the end of a using block. Dialog answers and typed
 * inputs are queued on the session before the click that needs them. The logging test reads its
 * log only after the first session is gone, then opens a second session on that log.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using DALVETO.UI.CustomControls;
using NationalInstruments.UI.WindowsForms;
using Xunit;
using S = DALVETO.Tests.Window501xSession;
using R = DALVETO.UI.ResourceManager;

namespace DALVETO.Tests
{
    /// <summary>
    /// The jobs of the 5011 and the 5012 window (same menus), each on a simulated sensor of that model.
    /// </summary>
    [Collection("Window501x")]
    public class Window5011Tests
    {
        /// <summary>
        /// Each row gives the model and its simulation string. The 5011 reads 5 µW forward
        /// (0.000005 W) with no reflected power, and the 5012 reads 100 W forward and 2.5 W
        /// reflected. The relative-reference test builds its expected percentages and dBm values on
        /// these two forward powers.
        /// </summary>
        public static IEnumerable<object[]> Models
        {
            get
            {
                yield return new object[] { "5011", "5011:0.000005:0" };
                yield return new object[] { "5012", "5012:100:2.5" };
            }
        }

        [Theory, MemberData(nameof(Models))]
        public void RunAndHold(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // Shown starts the stream; readings reach the window.
                    Assert.True(s.WaitFor(() => s.Sensor.IsStreamingData));
                    // The first record must carry forward power above zero, as both simulated
                    // sensors do.
                    Assert.True(s.NextRecord().ForwardPower > 0);

                    // Hold must stop the stream and uncheck Run. Run then restarts it, and one
                    // more record is taken once streaming is back.
                    s.Click("holdToolStripMenuItem");
                    Assert.True(s.WaitFor(() => !s.Sensor.IsStreamingData));
                    Assert.False(s.Get<ToolStripMenuItem>("runToolStripMenuItem").Checked);

                    s.Click("runToolStripMenuItem");
                    Assert.True(s.WaitFor(() => s.Sensor.IsStreamingData));
                    s.NextRecord();
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void MaxHold(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // Click returns the menu item, so its Checked state shows max hold switched
                    // on, and both the digital and the analog panel must follow. The second click
                    // is checked against the digital panel only.
                    Assert.True(s.Click("maxHoldToolStripMenuItem").Checked);
                    Assert.True(s.Get<DisplayPanel>("_digitalDisplayPanel").MaxHoldEnabled);
                    Assert.True(s.Get<DisplayPanel>("_analogDisplayPanel").MaxHoldEnabled);
                    s.Click("maxHoldToolStripMenuItem");
                    Assert.False(s.Get<DisplayPanel>("_digitalDisplayPanel").MaxHoldEnabled);
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void ZeroCalibration(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // A record is read first so the sensor is streaming when zero is chosen. The
                    // calibration must then stop the stream, show the progress bar, report
                    // completion exactly once and hide the bar again.
                    s.NextRecord();
                    s.Click("zeroToolStripMenuItem");
                    // The dialogs seen so far are the failure message, so any dialog that appeared
                    // instead shows in the test output.
                    Assert.True(s.Get<ToolStripProgressBar>("zeroCalibrationProgressBar").Available, string.Join("\n", s.Dialogs));
                    Assert.True(s.WaitFor(() => s.Sensor.IsZeroCalibrating));
                    Assert.False(s.Sensor.IsStreamingData);
                    Assert.True(s.WaitFor(() => s.Shown("ZeroCalibrationComplete.Text") == 1));
                    Assert.False(s.Get<ToolStripProgressBar>("zeroCalibrationProgressBar").Available);
                }
            });
        }

        /// <summary>The 5011 asks before zeroing a sensor that reads above 7 µW; No leaves it alone.</summary>
        [Theory]
        [InlineData("5011:0.000005", false)]
        [InlineData("5011:0.00002", true)]
        public void ZeroCalibrationWarnsAbove7MicroWatts(string power, bool warned)
        {
            S.Run(() =>
            {
                using (S s = new S("5011", power))
                {
                    s.NextRecord();
                    // Yes and then No are queued for the dialogs the zero click may raise.
                    s.Answers.Enqueue(DialogResult.Yes);
                    s.Answers.Enqueue(DialogResult.No);
                    s.Click("zeroToolStripMenuItem");
                    // Pumping 200 ms lets any prompt appear before the ZeroCalibration4 message is
                    // counted.
                    s.Pump(200);
                    // At 5 µW, below 7 µW, no ZeroCalibration4 prompt may appear and completion
                    // must follow within 2000 ms. At 20 µW the prompt appears once and completion
                    // must not appear in that time.
                    Assert.Equal(warned ? 1 : 0, s.Shown("ZeroCalibration4.Text"));
                    Assert.Equal(!warned, s.WaitFor(() => s.Shown("ZeroCalibrationComplete.Text") == 1, 2000));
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
                    // dBm must reach the digital panel and be stored in the session configuration
                    // under the enum's name. The switch back to watts is checked on the chart
                    // panel.
                    s.Click("dBmToolStripMenuItem");
                    Assert.Equal(MeasurementUnits.DecibelMilliWatts, s.Get<DisplayPanel>("_digitalDisplayPanel").Units);
                    Assert.Equal("DecibelMilliWatts", s.Form.SessionConfiguration.GetPropertyValue(SessionPropertyName.Units));
                    s.Click("wattsToolStripMenuItem");
                    Assert.Equal(MeasurementUnits.Watts, s.Get<DisplayPanel>("_chartDisplayPanel").Units);
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void InputOffset(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // The input "3" is queued so the offset prompt receives it; the configuration
                    // keeps it as a string, parsed here to 3.0.
                    s.Inputs.Enqueue("3");
                    s.Click("inputOffsetToolStripMenuItem");
                    Assert.Equal(3.0, double.Parse(s.Form.SessionConfiguration.GetPropertyValue(SessionPropertyName.InputOffset)));
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void Smoothing(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // The calculator is read from the window so the menu's effect is checked where
                    // the readings are computed. The enable click sets SmoothingEnabled, and the
                    // queued "5" becomes SmoothingSampleCount.
                    PowerSensorCalculator calculator = s.Get<PowerSensorCalculator>("_calculator");
                    s.Click("smoothingEnabledToolStripMenuItem");
                    Assert.True(calculator.SmoothingEnabled);
                    s.Inputs.Enqueue("5");
                    s.Click("specifyNumberOfReadingsToolStripMenuItem");
                    Assert.Equal(5, calculator.SmoothingSampleCount);
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void RelativeReference(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    PowerSensorCalculator calculator = s.Get<PowerSensorCalculator>("_calculator");
                    s.Click("relativeReferenceEnabledToolStripMenuItem");
                    Assert.True(calculator.RelativeReferenceEnabled);
                    // The 5011 prompt takes a value with units, so "10 MicroWatts" becomes 0.00001
                    // W. The 5012 takes a bare "20", kept as 20.0. The check allows 9 decimal
                    // places.
                    s.Inputs.Enqueue(model == "5011" ? "10 MicroWatts" : "20");
                    s.Click("specifyReferenceToolStripMenuItem");
                    Assert.Equal(model == "5011" ? 0.00001 : 20.0, calculator.RelativeReference, 9);

                    // The reading shows against the reference: 5 µW of 10 µW, 100 W of 20 W.
                    s.NextRecord();
                    // Window5010Tests.Shown reads the digital panel's value and units: 5 / 10 ×
                    // 100 = 50 and 100 / 20 × 100 = 500, checked to one decimal place.
                    ValueUnitsPair shown = Window5010Tests.Shown(s, "_digitalDisplayPanel");
                    Assert.Equal(MeasurementUnits.Percentage, shown.Units);
                    Assert.Equal(model == "5011" ? 50.0 : 500.0, shown.Value, 1);

                    // The meters and the limit LEDs keep the power in the display units: 5 µW, 100 W.
                    double watts = model == "5011" ? 0.000005 : 100.0;
                    // The upper limit is twice the reading, 10 µW or 200 W, so its LED stays off
                    // only if the power itself is compared. Compared as a percentage, 50 > 0.00001
                    // and 500 > 200 would light it.
                    s.Form.SessionConfiguration.SetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Upper, MeasurementUnits.Watts, 2 * watts, true);
                    s.NextRecord();
                    s.NextRecord();
                    // The meters are NationalInstruments controls reached through each panel's
                    // private _meter field, and each must sit within 1 % of the reading in watts.
                    Assert.InRange(((Tank)S.GetField(s.Get<DisplayPanel>("_digitalDisplayPanel"), "_meter")).Value, 0.99 * watts, 1.01 * watts);
                    Assert.InRange(((Meter)S.GetField(s.Get<DisplayPanel>("_analogDisplayPanel"), "_meter")).Value, 0.99 * watts, 1.01 * watts);
                    Assert.False(Window5010Tests.LedOn(s, "_digitalDisplayPanel", "_upperLimitLED"));
                    Assert.False(Window5010Tests.LedOn(s, "_analogDisplayPanel", "_upperLimitLED"));

                    // In dBm too: the label keeps the percentage, the meters stand at the reading in
                    // dBm and a lower limit in dBm above it lights.
                    double dBm = 10 * Math.Log10(watts * 1000);
                    // The reading in dBm is 10·log10(mW). 5 µW is 0.005 mW, about -23.01 dBm, and
                    // 100 W is 100000 mW, 50 dBm. The lower limit sits 3 dB above the reading, so
                    // the reading falls below it and both lower-limit LEDs must light.
                    s.Click("dBmToolStripMenuItem");
                    s.Form.SessionConfiguration.SetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Lower, MeasurementUnits.DecibelMilliWatts, dBm + 3, true);
                    s.NextRecord();
                    s.NextRecord();
                    shown = Window5010Tests.Shown(s, "_digitalDisplayPanel");
                    Assert.Equal(MeasurementUnits.Percentage, shown.Units);
                    Assert.Equal(model == "5011" ? 50.0 : 500.0, shown.Value, 1);
                    // While the label keeps the percentage, the meters must stand within 0.1 dB of
                    // the reading in dBm.
                    Assert.InRange(((Tank)S.GetField(s.Get<DisplayPanel>("_digitalDisplayPanel"), "_meter")).Value, dBm - 0.1, dBm + 0.1);
                    Assert.InRange(((Meter)S.GetField(s.Get<DisplayPanel>("_analogDisplayPanel"), "_meter")).Value, dBm - 0.1, dBm + 0.1);
                    Assert.True(Window5010Tests.LedOn(s, "_digitalDisplayPanel", "_lowerLimitLED"));
                    Assert.True(Window5010Tests.LedOn(s, "_analogDisplayPanel", "_lowerLimitLED"));
                }
            });
        }

        [Theory, MemberData(nameof(Models))]
        public void LimitsAboutAndLoggingSettingsOpen(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // Each of the three clicks must open its dialog, recorded by name in Dialogs.
                    // The entry of Messages at the about dialog's index must start with "Yes".
                    s.Click("limitsToolStripMenuItem");
                    s.Click("aboutToolStripMenuItem");
                    s.Click("loggingSettingsToolStripMenuItem");
                    Assert.Contains(s.Dialogs, d => d.StartsWith("frmLimits"));
                    Assert.Contains(s.Dialogs, d => d.StartsWith("frmAboutSensor"));
                    Assert.StartsWith("Yes", s.Messages[s.Dialogs.FindIndex(d => d.StartsWith("frmAboutSensor"))]);
                    Assert.Contains(s.Dialogs, d => d.StartsWith("frmLoggingSettings"));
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
                    // The listing taken before the save lets the new file be told apart from
                    // earlier ones; its name must start with the sensor's model.
                    string[] before = Directory.GetFiles(S.LogDir);
                    s.Click("quickSaveDataToolStripMenuItem");
                    Assert.Contains(Directory.GetFiles(S.LogDir).Except(before), f => Path.GetFileName(f).StartsWith(s.Sensor.Model));

                    string label = Path.Combine(S.LogDir, "label" + model + ".xml");
                    // The label file is deleted first so its presence afterwards proves this save
                    // wrote it; File.Delete does nothing when the file is absent. The input
                    // "label5011", for example, must become label5011.xml in the log directory.
                    File.Delete(label);
                    s.Inputs.Enqueue("label" + model);
                    s.Click("labelSaveDataToolStripMenuItem");
                    Assert.True(File.Exists(label));
                }
            });
        }

        /// <summary>Logging writes a log that Recall Log File replays in the same window class, on the chart.</summary>
        [Theory, MemberData(nameof(Models))]
        public void LoggingAndReplay(string model, string power)
        {
            // The listing is taken outside both sessions, so Single() below needs exactly one new
            // model_*.xml log; none or two fail the test.
            string[] before = Directory.GetFiles(S.LogDir);
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // Turning logging on must show the LoggingOn resource text, and two records
                    // are read so the log has content before the session is disposed.
                    s.Click("enableDataLoggingToolStripMenuItem");
                    Assert.Equal(R.GetString("LoggingOn.Text"), s.Get<Label>("lblLoggingStatus").Text);
                    s.NextRecord();
                    s.NextRecord();
                }
            });
            // This runs after the first Run has returned and its session has been disposed.
            string log = Directory.GetFiles(S.LogDir, model + "_*.xml").Except(before).Single();

            SensorLog sensorLog = new SensorLog();
            // The log must pass SessionLogValidator, which fills sensorLog through the ref
            // parameter; the replay session is built from that object.
            Assert.True(new SessionLogValidator().Validate(log, ref sensorLog));
            S.Run(() =>
            {
                using (S s = new S(sensorLog))
                {
                    // The replay must open the model's own form class, such as frmPowerSensor5012,
                    // with Chart checked and the chart panel first among the form's controls. The
                    // File menu must be disabled and the title must end with the log's file name.
                    Assert.Equal("frmPowerSensor" + model, s.Form.GetType().Name);
                    Assert.True(s.Get<ToolStripMenuItem>("chartToolStripMenuItem").Checked);
                    Assert.Equal(0, s.Form.Controls.GetChildIndex(s.Get<Control>("_chartDisplayPanel")));
                    Assert.False(s.Get<ToolStripMenuItem>("fileToolStripMenuItem").Enabled);
                    Assert.EndsWith(Path.GetFileName(log), s.Form.Text);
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
                    s.HideButtonsDetailsAndFullscreen();
                }
            });
        }

        /// <summary>Closing asks first: No keeps the session, Yes releases the sensor.</summary>
        [Theory, MemberData(nameof(Models))]
        public void Closing(string model, string power)
        {
            S.Run(() =>
            {
                using (S s = new S(model, power))
                {
                    // The No is queued for the close prompt, so the first Close must leave the
                    // form alive and the sensor connected.
                    s.Answers.Enqueue(DialogResult.No);
                    s.Form.Close();
                    Assert.False(s.Form.IsDisposed);
                    Assert.True(s.Sensor.IsConnected());

                    // With no answer queued, the second Close must dispose the form and disconnect
                    // the sensor.
                    s.Form.Close();
                    Assert.True(s.Form.IsDisposed);
                    Assert.False(s.Sensor.IsConnected());
                }
            });
        }
    }
}

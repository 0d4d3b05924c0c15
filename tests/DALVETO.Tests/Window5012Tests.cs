/*
 * Drives the 5012-only menus of the window on a simulated 100 W sensor and checks each setting at
 * both ends. The window side is the menu check marks, display panel, session configuration and
 * calculator. The driver side is read by reflection from the sensor's device configuration or from
 * the records the sensor sends back. The zero-calibration test lengthens the simulated calibration
 * so a configuration click lands while it runs.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.UI.CustomControls;
using Xunit;
using S = DALVETO.Tests.Window501xSession;
using R = DALVETO.UI.ResourceManager;

namespace DALVETO.Tests
{
    /// <summary>
    /// What the 5012 window adds: measurement types, filter, duty cycle and CCDF limit, on a simulated 5012 (100 W).
    /// </summary>
    [Collection("Window501x")]
    public class Window5012Tests
    {
        /// <summary>
        /// Model 5012 with 100 W forward and 2.5 W reflected simulated power, used by every test
        /// here.
        /// </summary>
        private const string Power = "5012:100:2.5";

        /// <summary>The configuration TaldaRia's GalvoRo driver holds for the sensor.</summary>
        private static object DriverConfiguration(S s, string field)
        {
            // Follows three fields by reflection: the sensor's private _device, then its public
            // Configuration field, then the named field of that configuration.
            object device = S.GetField(s.Sensor, "_device");
            object config = device.GetType().GetField("Configuration").GetValue(device);
            return config.GetType().GetField(field).GetValue(config);
        }

        /// <summary>The chosen type is sent to the sensor, which then reports in that mode.</summary>
        [Theory]
        [InlineData("forwardBurstToolStripMenuItem", Measurement.Burst, PowerSensor.MeasurementType.Burst)]
        [InlineData("crestFactorToolStripMenuItem", Measurement.Crest, PowerSensor.MeasurementType.Crest)]
        [InlineData("CCDFToolStripMenuItem", Measurement.CCDF, PowerSensor.MeasurementType.CCDF)]
        public void MeasurementTypeReachesSensor(string menuItem, Measurement shown, PowerSensor.MeasurementType sent)
        {
            S.Run(() =>
            {
                using (S s = new S("5012", Power))
                {
                    // A record is read first so the stream is running. After the click the panel
                    // must show the new primary measurement, a record in the sent mode must
                    // arrive, and streaming must resume.
                    s.NextRecord();
                    s.Click(menuItem);
                    Assert.Equal(shown, s.Get<DisplayPanel>("_digitalDisplayPanel").PrimaryMeasurement);
                    Assert.True(s.WaitFor(() => s.Record != null && s.Record.Measurement == sent));
                    Assert.True(s.WaitFor(() => s.Sensor.IsStreamingData));
                }
            });
        }

        /// <summary>Burst shows the forward average where the match measurement stood before.</summary>
        [Fact]
        public void BurstShowsForwardAverageBeside()
        {
            S.Run(() =>
            {
                using (S s = new S("5012", Power))
                {
                    // After burst is chosen, one record and a 300 ms pump let both panels refresh.
                    // The second secondary label must then read the 100 W forward average as
                    // "100.00 W".
                    s.Click("forwardBurstToolStripMenuItem");
                    s.NextRecord();
                    s.Pump(300);
                    foreach (string panel in new[] { "_digitalDisplayPanel", "_analogDisplayPanel" })
                        Assert.Equal("100.00 W", ((Control)S.GetField(s.Get<DisplayPanel>(panel), "lblSecondaryValue2")).Text);
                }
            });
        }

        [Theory]
        [InlineData("filterFullToolStripMenuItem", 0)]
        [InlineData("filter400KHzToolStripMenuItem", 400)]
        [InlineData("filter4Point5KHzToolStripMenuItem", 4500)]
        public void FilterReachesSensor(string menuItem, double sent)
        {
            S.Run(() =>
            {
                using (S s = new S("5012", Power))
                {
                    // For Full, the 4.5 kHz filter is chosen first so Full is reached from another
                    // setting. Each value (0, 400 or 4500) must reach both the driver
                    // configuration, compared as float, and the records sent back.
                    if (menuItem == "filterFullToolStripMenuItem")
                        s.Click("filter4Point5KHzToolStripMenuItem");
                    Assert.True(s.Click(menuItem).Checked);
                    Assert.Equal((float)sent, (float)DriverConfiguration(s, "Filter"));
                    Assert.True(s.WaitFor(() => s.Record != null && s.Record.Filter == sent));
                }
            });
        }

        /// <summary>A set duty cycle turns the forward average into the burst power (100 W at 50 % is 200 W); 0 is Auto.</summary>
        [Fact]
        public void DutyCycleReachesBurst()
        {
            S.Run(() =>
            {
                using (S s = new S("5012", Power))
                {
                    // The burst power is the forward average divided by the duty cycle, 100 W /
                    // 0.5 = 200 W, checked to one decimal place. The setting is stored as the
                    // string "50" and unchecks Auto.
                    s.Inputs.Enqueue("50");
                    s.Click("specifyDutyCycleToolStripMenuItem");
                    Assert.Equal("50", s.Form.SessionConfiguration.GetPropertyValue(SessionPropertyName.DutyCycle));
                    Assert.False(s.Get<ToolStripMenuItem>("dutyCycleAutoToolStripMenuItem").Checked);
                    s.NextRecord();
                    PowerSensor5012Calculator calculator = s.Get<PowerSensor5012Calculator>("_calculator");
                    Assert.Equal(200.0, calculator.GetBurst(MeasurementUnits.Watts).Value, 1);

                    // Entering 0 must put the window back on Auto.
                    s.Inputs.Enqueue("0");
                    s.Click("specifyDutyCycleToolStripMenuItem");
                    Assert.True(s.Get<ToolStripMenuItem>("dutyCycleAutoToolStripMenuItem").Checked);
                }
            });
        }

        [Fact]
        public void CCDFLimitReachesSensor()
        {
            S.Run(() =>
            {
                using (S s = new S("5012", Power))
                {
                    // The queued 50 must reach the driver's CCDFLimit and appear in the menu item
                    // showing the current limit.
                    s.Inputs.Enqueue("50");
                    s.Click("specifyCCDFLimitToolStripMenuItem");
                    Assert.Equal(50f, (float)DriverConfiguration(s, "CCDFLimit"));
                    Assert.Contains("50", s.Get<ToolStripMenuItem>("currentCCDFLimitToolStripMenuItem").Text);
                }
            });
        }

        /// <summary>No configuration is sent while the sensor zero-calibrates: the window says so instead.</summary>
        [Fact]
        public void ConfigurationRefusedWhileZeroCalibrating()
        {
            S.Run(() =>
            {
                using (S s = new S("5012", Power))
                {
                    // Gives the simulated zero calibration 2000 ms so the filter click falls
                    // inside it; the variable stays set for the rest of the process.
                    Environment.SetEnvironmentVariable("ELDEVO_SIM_ZERO_MS", "2000");
                    s.Click("zeroToolStripMenuItem");
                    Assert.True(s.WaitFor(() => s.Sensor.IsZeroCalibrating));
                    s.Click("filter400KHzToolStripMenuItem");
                    s.Pump(200);
                    // The refusal is the ZeroCalibration1 message, shown once, and the driver's
                    // filter must not have become 400. The test then waits up to 5000 ms for the
                    // calibration to end and pumps 200 ms before the session closes.
                    Assert.Equal(1, s.Shown("ZeroCalibration1.Text"));
                    Assert.NotEqual(400f, (float)DriverConfiguration(s, "Filter"));
                    Assert.True(s.WaitFor(() => !s.Sensor.IsZeroCalibrating, 5000));
                    s.Pump(200);
                }
            });
        }
    }
}

/*
 * Exercises the sensor database and the driver classes against the simulated sensors that
 * SensorTestEnvironment provides in its temporary working directory. The database test deletes,
 * regenerates, edits and reloads the Sensors XML file there. The other tests connect a sensor
 * through the environment and check its identity, configuration, single and streamed readings, and
 * zero calibration. Each sensor is disposed in a finally block, so the device is released even
 * when an assert fails.
 */
using System;
using System.IO;
using System.Threading;
using DALVETO.Properties;
using DALVETO.Sensor;
using Xunit;

namespace DALVETO.Tests
{
    /// <summary>
    /// Joins the Sensor collection, so these tests share one SensorTestEnvironment and never run in
    /// parallel with the other sensor tests, which change the same working directory and settings.
    /// </summary>
    [Collection("Sensor")]
    public class SensorDriverTests
    {
        private readonly SensorTestEnvironment _env;

        public SensorDriverTests(SensorTestEnvironment env)
        {
            _env = env;
        }

        [Fact]
        public void SensorDatabase_IsGeneratedOnFirstRunAndReadBackOnTheNext()
        {
            // The file is named after the language setting, "Windows" by default, which must
            // survive the settings being saved.
            Settings.Default.Save();
            Settings.Default.Reload();
            string file = Path.Combine(_env.WorkDirectory, "Sensors.Windows.xml");
            // Deleting the file first makes LoadDatabase generate it rather than read one left by
            // an earlier run.
            File.Delete(file);

            SensorDatabase.LoadDatabase();

            Assert.True(File.Exists(file));
            Assert.Equal(11, SensorDatabase.GetSupportedModels().Length);
            Assert.Equal("PowerSensor7020", SensorDatabase.GetSensorDriverClass("7020"));
            Assert.Contains(Measurement.VSWR, SensorDatabase.GetSensorCapabilities("7020").Measurements);
            Assert.Equal(2, SensorDatabase.GetSensorCapabilities("5011").Limits.Count);

            // The next start reads the file: an edit made to it shows.
            File.WriteAllText(file, File.ReadAllText(file).Replace("PowerSensor5011", "PowerSensor5010"), System.Text.Encoding.Unicode);
            // The edit is written back as UTF-16, and a second LoadDatabase picks it up, which
            // shows that the file, not a built-in table, is what gets read.
            SensorDatabase.LoadDatabase();
            // Model 5015 uses the PowerSensor5011 driver by default, so the replaced text now
            // names PowerSensor5010 for it.
            Assert.Equal("PowerSensor5010", SensorDatabase.GetSensorDriverClass("5015"));

            // Removing the edited file makes the next load regenerate the defaults, restoring
            // PowerSensor5011 and leaving no edited file behind for later tests.
            File.Delete(file);
            SensorDatabase.LoadDatabase();
            Assert.Equal("PowerSensor5011", SensorDatabase.GetSensorDriverClass("5015"));
        }

        [Theory]
        [InlineData("5010", typeof(PowerSensor5010))]
        [InlineData("5011", typeof(PowerSensor5011))]
        [InlineData("7020", typeof(PowerSensor7020))]
        [InlineData("5012", typeof(PowerSensor5012))]
        public void ConnectedSensorsOfAModel_AreListedAndGetTheirDriverClass(string model, Type driver)
        {
            SensorDatabase.LoadDatabase();
            // Each model appears once among the simulated devices, so exactly one device path is
            // expected.
            Assert.Single(PowerSensor.GetDevicePathList(model));

            PowerSensor sensor = _env.Connect(model);
            try
            {
                Assert.IsType(driver, sensor);
                Assert.Equal(model, sensor.Model);
                Assert.Equal(model, sensor.SensorType);
                Assert.StartsWith(model, sensor.SerialNumber);
            }
            finally
            {
                sensor.Dispose();
            }
            // IsConnected is checked after Dispose, which must also disconnect the sensor.
            Assert.False(sensor.IsConnected());
        }

        [Theory]
        [InlineData("5010")]
        [InlineData("5012")]
        public void Sensor_IsConfiguredReadStreamedZeroedAndClosed(string model)
        {
            PowerSensor sensor = _env.Connect(model);
            try
            {
                Assert.False(string.IsNullOrEmpty(sensor.VersionID));

                SensorConfiguration config = new SensorConfiguration();
                config.Measurement = (int)PowerSensor.MeasurementType.Average;
                config.Units = (int)PowerSensor.PowerUnits.W;
                // Average power in watts is sent as the integer codes of the driver's enums.
                Assert.Equal(PowerSensor.ResponseStatus.Success, sensor.SendConfiguration(config));

                SensorRecord once = sensor.CurrentRecord;
                // The simulated 5010 and 5012 both read 100 W forward and 1 W reflected, compared
                // to three decimals.
                Assert.Equal(100.0, once.ForwardPower, 3);
                Assert.Equal(1.0, once.ReflectedPower, 3);

                Assert.Equal(PowerSensor.ResponseStatus.Success, sensor.StartDataStream());
                SensorRecord streamed = null;
                // Polls the queue every 100 ms for up to 50 tries, about five seconds; Dequeue
                // gives null while nothing has arrived, which keeps the loop going.
                for (int i = 0; i < 50 && streamed == null; i++)
                {
                    Thread.Sleep(100);
                    streamed = sensor.DataQueue.Dequeue();
                }
                Assert.NotNull(streamed);
                Assert.Equal(100.0, streamed.ForwardPower, 3);
                Assert.True(sensor.IsStreamingData);
                sensor.StopDataStream();

                ManualResetEvent zeroed = new ManualResetEvent(false);
                // Starts at NAK, so only the completion event can turn it into Pass.
                PowerSensor.ZeroCalibrationStatus result = PowerSensor.ZeroCalibrationStatus.NAK;
                // The handler stores the status and releases the wait; it is attached before
                // ZeroCalibrate, so a quick completion is not missed.
                sensor.ZeroCalibrationComplete += (s, status) => { result = status; zeroed.Set(); };
                Assert.Equal(PowerSensor.ResponseStatus.Success, sensor.ZeroCalibrate());
                // Waits up to ten seconds; the environment sets the simulated zero time to 300 ms.
                Assert.True(zeroed.WaitOne(10000));
                Assert.Equal(PowerSensor.ZeroCalibrationStatus.Pass, result);
            }
            finally
            {
                sensor.Dispose();
            }
            Assert.False(sensor.IsConnected());
        }
    }
}

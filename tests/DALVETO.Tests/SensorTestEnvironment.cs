using System;
using System.IO;
using DALVETO.Sensor;
using DALVETO.Sensor.Session;
using Xunit;

namespace DALVETO.Tests
{
    /// <summary>
    /// The sensor tests run in a temporary working directory (the program reads and writes
    /// Sensors.*.xml and SessionLog.xsd there), log into a folder below it, and see simulated
    /// sensors: the HID stand-in's 5010, 5011 and 7020 and the EldeVo stand-in's 5012.
    /// </summary>
    public class SensorTestEnvironment : IDisposable
    {
        public readonly string WorkDirectory;
        public readonly string LogDirectory;
        private readonly string _previousDirectory;

        public SensorTestEnvironment()
        {
            _previousDirectory = Environment.CurrentDirectory;
            WorkDirectory = Path.Combine(Path.GetTempPath(), "dalveto-sensor-" + Guid.NewGuid().ToString("N"));
            LogDirectory = Path.Combine(WorkDirectory, "logs");
            Directory.CreateDirectory(WorkDirectory);
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SessionLog.xsd"),
                      Path.Combine(WorkDirectory, "SessionLog.xsd"));
            Environment.CurrentDirectory = WorkDirectory;

            Environment.SetEnvironmentVariable("HIDSIM_SENSORS", "5010:100:1,5011:0.005,7020:50:2");
            Environment.SetEnvironmentVariable("HIDSIM_ZERO_MS", "300");
            Environment.SetEnvironmentVariable("ELDEVO_SIM_SENSORS", "5012:100:1");
            Environment.SetEnvironmentVariable("ELDEVO_SIM_ZERO_MS", "300");

            SessionLogger.LogDirectory = LogDirectory;
        }

        /// <summary>
        /// Creates the driver class for the first connected sensor of a model and connects it;
        /// the caller must Dispose it (that disconnects it).
        /// </summary>
        public PowerSensor Connect(string model)
        {
            SensorDatabase.LoadDatabase();
            string path = PowerSensor.GetDevicePathList(model)[0];
            PowerSensor sensor = SensorDatabase.CreatePowerSensor(model, path);
            if (!sensor.Connect())
            {
                sensor.Dispose();
                Assert.Fail("sensor " + model + " did not connect");
            }
            return sensor;
        }

        public void Dispose()
        {
            Environment.CurrentDirectory = _previousDirectory;
            try { Directory.Delete(WorkDirectory, true); } catch (IOException) { }
        }
    }

    [CollectionDefinition("Sensor")]
    public class SensorCollection : ICollectionFixture<SensorTestEnvironment>
    {
    }
}

/*
 * Drives SessionLogger, SessionLogValidator and SensorSessionList end to end on the simulated
 * sensors. LogSession connects the 5010, builds a logging configuration, feeds CurrentRecord
 * readings through a calculator into the logger and closes it. It writes into a fresh folder on
 * each call, so a test finds only its own files. Validate then parses a written XML log and fails
 * the test with the validator's message. The remaining tests check the XML, CSV-to-PDF and
 * snapshot outputs, a corrupted log, the first-and-last trigger rule, and the XML round trip of a
 * saved session list.
 */
using System;
using System.IO;
using System.Text;
using System.Threading;
using System.Xml.Serialization;
using DALVETO.Properties;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using Xunit;

namespace DALVETO.Tests
{
    /// <summary>
    /// Shares the Sensor collection fixture, because these tests set the static
    /// SessionLogger.LogDirectory and Settings.Default.LoggingFormat and must not run alongside
    /// other sensor tests.
    /// </summary>
    [Collection("Sensor")]
    public class SensorLogTests
    {
        private readonly SensorTestEnvironment _env;

        public SensorLogTests(SensorTestEnvironment env)
        {
            _env = env;
        }

        /// <summary>
        /// A session configuration with logging on, as a sensor window sets it up.
        /// </summary>
        private static SessionConfiguration LoggingConfiguration(SessionLogEvent logEvent)
        {
            // Every session here is built for model 5010, even when the trigger and snapshot tests
            // log a 5011 or a 7020.
            SessionConfiguration config = new SessionConfiguration("5010");
            config.SetProperty(SessionPropertyName.Measurement, Measurement.ForwardAverage);
            config.SetProperty(SessionPropertyName.Units, MeasurementUnits.Watts);
            config.SetProperty(SessionPropertyName.LoggingEnabled, "true");
            // An interval of 0 lets each Log call write, so three readings give three data rows in
            // the XML test.
            config.SetProperty(SessionPropertyName.LoggingSamplingInterval, "0");
            // The format is copied from the settings, so callers set
            // Settings.Default.LoggingFormat before calling this.
            config.SetProperty(SessionPropertyName.LoggingFormat, Settings.Default.LoggingFormat);
            config.SetProperty(SessionPropertyName.LoggingTriggerMeasurement, Measurement.ForwardAverage);
            // A trigger level of 10 W lies between the 5 W and 12 W readings of the trigger test.
            config.SetProperty(SessionPropertyName.LoggingTriggerValue, "10 W");
            config.SetProperty(SessionPropertyName.LoggingEvent, logEvent);
            // An upper forward limit of 150 W, which the XML test reads back from the logged
            // configuration.
            config.SetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Upper, MeasurementUnits.Watts, 150);
            return config;
        }

        /// <summary>
        /// Logs readings of the simulated 5010 into a folder of its own, as the sensor window's
        /// timer does, and returns that folder.
        /// </summary>
        private string LogSession(string format, int readings)
        {
            // The format name plus a GUID gives each call an empty folder of its own.
            string folder = Path.Combine(_env.LogDirectory, format + Guid.NewGuid().ToString("N"));
            SessionLogger.LogDirectory = folder;
            // Set before LoggingConfiguration runs, because that method copies the format into the
            // session.
            Settings.Default.LoggingFormat = format;
            PowerSensor sensor = _env.Connect("5010");
            try
            {
                SessionConfiguration config = LoggingConfiguration(SessionLogEvent.SampleTime);
                SessionLogger logger = SessionLogger.Create(sensor, config);
                PowerSensor5010Calculator calculator = new PowerSensor5010Calculator(config);
                for (int i = 0; i < readings; i++)
                {
                    SensorRecord record = sensor.CurrentRecord;
                    // Each reading is logged together with the measurements the calculator derives
                    // from it.
                    logger.Log(record, calculator.Calculate(record));
                }
                logger.Close();
            }
            finally
            {
                sensor.Dispose();
            }
            return folder;
        }

        private static SensorLog Validate(string file)
        {
            SensorLog log = new SensorLog();
            SessionLogValidator validator = new SessionLogValidator();
            // On failure the assert message is the validator's error text.
            Assert.True(validator.Validate(file, ref log), validator.ErrorMessage);
            return log;
        }

        [Fact]
        public void XmlLog_IsWrittenToTheLogFolderAndPassesValidation()
        {
            string folder = LogSession("XML", 3);

            // The name starts with model and serial number, and exactly one such log must exist in
            // the fresh folder.
            string file = Assert.Single(Directory.GetFiles(folder, "5010_501000001_*.xml"));
            SensorLog log = Validate(file);

            Assert.Equal(SessionLogType.Log, log.LogType);
            Assert.Equal("5010", log.Model);
            Assert.Equal("501000001", log.SerialNumber);
            // CreationDate must be recent, within five minutes of now.
            Assert.True((DateTime.Now - log.CreationDate).TotalMinutes < 5);
            Assert.Equal(3, log.LogData.Data.Count);
            // The third row holds the simulated 5010's 100 W forward reading.
            Assert.Equal(100.0, log.LogData.Data[2].ForwardPower, 3);
            // The first logged configuration keeps the settings from LoggingConfiguration,
            // including the 150 W upper limit.
            Assert.Equal("true", log.LogData.Configuration[0].GetPropertyValue(SessionPropertyName.LoggingEnabled));
            Assert.Equal(150.0, log.LogData.Configuration[0].GetSensorLimit(Measurement.ForwardAverage, SensorLimit.SensorLimitType.Upper).Value);
        }

        [Fact]
        public void PdfLog_IsMadeFromTheCsvLogWhenTheSessionCloses()
        {
            string folder = LogSession("PDF", 2);

            string csv = Assert.Single(Directory.GetFiles(folder, "5010_*.csv"));
            // The CSV is UTF-16 with every field quoted, and 100 W is written in exponent form as
            // 1.0e+02.
            string text = File.ReadAllText(csv, Encoding.Unicode);
            Assert.Contains("\"Sensor Model\",\"5010\"", text);
            Assert.Contains("\"Forward Power\"", text);
            Assert.Contains("\"1.0e+02\"", text);
            Assert.Contains("\"End of Log Session\"", text);

            string pdf = Path.ChangeExtension(csv, ".pdf");
            // Polls every 100 ms for up to 200 tries, about 20 seconds, until the PDF exists and
            // ends with its %%EOF trailer, so a half-written file is not read.
            for (int i = 0; i < 200 && !(File.Exists(pdf) && File.ReadAllText(pdf).TrimEnd().EndsWith("%%EOF")); i++)
            {
                Thread.Sleep(100);
            }
            Assert.StartsWith("%PDF", File.ReadAllText(pdf));
            Assert.EndsWith("%%EOF", File.ReadAllText(pdf).TrimEnd());
        }

        [Fact]
        public void SingleRecord_IsSavedUnderItsLabelAsASnapshot()
        {
            // No GUID here, because the snapshot's file name comes from its label alone.
            string folder = Path.Combine(_env.LogDirectory, "snapshot");
            SessionLogger.LogDirectory = folder;
            Settings.Default.LoggingFormat = "XML";
            PowerSensor sensor = _env.Connect("7020");
            try
            {
                SessionConfiguration config = LoggingConfiguration(SessionLogEvent.SampleTime);
                SessionLogger logger = SessionLogger.Create(sensor, config);
                // The label becomes the file name, so this writes antenna 1.xml in the snapshot
                // folder.
                logger.SaveSingleRecord(sensor.CurrentRecord, config, "antenna 1");
                logger.Close();
            }
            finally
            {
                sensor.Dispose();
            }

            SensorLog log = Validate(Path.Combine(folder, "antenna 1.xml"));
            Assert.Equal(SessionLogType.Snapshot, log.LogType);
            Assert.Equal("7020", log.SensorType);
            // A snapshot holds a single record, the 7020's 50 W forward reading.
            Assert.Equal(50.0, Assert.Single(log.LogData.Data).ForwardPower, 3);
        }

        [Fact]
        public void LogWithABadValue_FailsValidation()
        {
            string folder = LogSession("XML", 1);
            string file = Assert.Single(Directory.GetFiles(folder, "*.xml"));
            string xml = File.ReadAllText(file);
            // The regex replaces the text of every ForwardPower element with the word high, which
            // is not a number.
            File.WriteAllText(file, System.Text.RegularExpressions.Regex.Replace(xml, "<ForwardPower>[^<]*<", "<ForwardPower>high<"), Encoding.Unicode);

            SensorLog log = new SensorLog();
            SessionLogValidator validator = new SessionLogValidator();
            Assert.False(validator.Validate(file, ref log));
            // A failed validation sets the ref log to null and counts its errors.
            Assert.Null(log);
            Assert.True(validator.ErrorCount > 0);
            // The error text names the offending element.
            Assert.Contains("ForwardPower", validator.ErrorMessage);
        }

        [Fact]
        public void Trigger_LogsTheFirstAndLastReadingAboveTheLimit()
        {
            SessionLogger.LogDirectory = Path.Combine(_env.LogDirectory, "trigger");
            // CSV is used, and only LastLoggedRecord is checked, not the file.
            Settings.Default.LoggingFormat = "CSV";
            PowerSensor sensor = _env.Connect("5011");
            try
            {
                SessionConfiguration config = LoggingConfiguration(SessionLogEvent.FirstAndLastTriggerAboveLimit);
                SessionLogger logger = SessionLogger.Create(sensor, config);
                PowerSensorCalculator calculator = new PowerSensorCalculator(config);
                SensorRecord[] records = new SensorRecord[4];
                // Against the 10 W trigger, 5 is below, 12 crosses above, 15 stays above and 3
                // falls below.
                double[] watts = { 5, 12, 15, 3 };
                for (int i = 0; i < records.Length; i++)
                {
                    records[i] = new SensorRecord();
                    records[i].Timestamp = i;
                    records[i].ForwardPower = watts[i];
                }

                logger.Log(records[0], calculator.Calculate(records[0]));
                // 5 W is under the trigger, so nothing is logged and LastLoggedRecord is still the
                // Empty instance.
                Assert.Same(SensorRecord.Empty, logger.LastLoggedRecord);
                logger.Log(records[1], calculator.Calculate(records[1]));
                // 12 W is the first reading above 10 W and is logged at once.
                Assert.Same(records[1], logger.LastLoggedRecord);
                logger.Log(records[2], calculator.Calculate(records[2]));
                // 15 W stays above, so it is kept but not yet logged.
                Assert.Same(records[1], logger.LastLoggedRecord);
                logger.Log(records[3], calculator.Calculate(records[3]));
                // When 3 W drops below, the last reading above, 15 W, is logged rather than the
                // one that fell below.
                Assert.Same(records[2], logger.LastLoggedRecord);

                // Below the limit, the sample-time trigger logs nothing.
                config.SetProperty(SessionPropertyName.LoggingEvent, SessionLogEvent.SampleTimeTriggerAboveLimit);
                // The logger sees the event changed on the same config object; 5 W is under the
                // trigger, so LastLoggedRecord stays records[2].
                logger.Log(records[0], calculator.Calculate(records[0]));
                Assert.Same(records[2], logger.LastLoggedRecord);
                logger.Close();
            }
            finally
            {
                sensor.Dispose();
            }
        }

        [Fact]
        public void SessionList_IsSavedAndReloadedAsTheMainWindowDoes()
        {
            SessionConfiguration config = LoggingConfiguration(SessionLogEvent.SampleTime);
            config.SessionName = "Antenna";
            SensorSessionList list = new SensorSessionList();
            list.Add(config);

            XmlSerializer serializer = new XmlSerializer(typeof(SensorSessionList));
            // Written in UTF-16 to the working directory, which is the environment's temporary
            // folder.
            using (TextWriter writer = new StreamWriter("SavedSessions.xml", false, Encoding.Unicode))
            {
                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
                // An empty prefix and namespace keep the default xsi and xsd declarations off the
                // root element.
                ns.Add("", "");
                serializer.Serialize(writer, list, ns);
            }
            SensorSessionList reloaded;
            using (TextReader reader = new StreamReader("SavedSessions.xml", Encoding.Unicode))
            {
                reloaded = (SensorSessionList)serializer.Deserialize(reader);
            }

            SessionConfiguration session = reloaded.GetSessionByName("Antenna");
            Assert.Equal("5010", session.SensorType);
            // The reloaded session must equal the original, which relies on the equality
            // comparison of SessionConfiguration.
            Assert.Equal(config, session);
            // Remove takes the session name, and the list is then empty.
            reloaded.Remove("Antenna");
            Assert.Empty(reloaded.Sessions);
        }
    }
}

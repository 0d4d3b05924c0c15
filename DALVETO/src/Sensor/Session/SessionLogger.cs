/*
 * Writes live sensor records to one or more registered log folders and reads saved logs back. Log
 * decides for each incoming record whether to write it, using the trigger settings in the session
 * configuration. WriteRecord then hands the record to every folder by format. Instances come only
 * from Create, which registers the configured default folder; Close waits for the folders and
 * closes them. Static helpers round-trip objects through UTF-16 XML strings. ProcessSensorLog uses
 * them to turn a saved session file into configuration and record lists.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using System.Xml.XPath;
using DALVETO.Properties;
using DALVETO.Sensor.Math;
using DALVETO.UI;
using System.Xml.Schema;

namespace DALVETO.Sensor.Session
{
    /// <summary>
    /// Transient item used by consumer users of this class.  This is not used internally.
    /// It is provided as a helper class for broader use.  If you choose, you may use
    /// this class to manage the transition between a SensorLog and a SensorLogData.
    /// </summary>
    public class SensorLogData
    {
        /// <summary>
        /// Filled in step by ProcessSensorLog, so entry i of Configuration belongs with entry i of
        /// Data.
        /// </summary>
        public List<SessionConfiguration> Configuration;
        public List<SensorRecord> Data;
    }

    public class SessionLogger
    {
        /// <summary>
        /// Every write and close fans out to all of these; the list is empty when Create could not
        /// register its default folder.
        /// </summary>
        private List<SessionLogFolder> _logFolders;

        private PowerSensor _sensor;

        private DateTime _sessionStartTime;
        /// <summary>
        /// MinValue means nothing has been written yet. Only WriteRecord updates it, so sampling
        /// intervals are measured from the last write, not from the last record seen.
        /// </summary>
        private DateTime _previousLogTime;

        private SessionConfiguration _sessionConfig;

        /// <summary>
        /// Record from the previous enabled Log call; the first-and-last modes write it as the last
        /// occurrence.
        /// </summary>
        private SensorRecord _previousRecord;
        private SensorRecord _lastLoggedRecord;

        /// <summary>
        /// Whether the trigger value is currently inside the region for the first-and-last modes.
        /// These flags persist between Log calls, so only crossings cause writes.
        /// </summary>
        private bool _triggerBelowLimit;
        private bool _triggerAboveLimit;

        private SessionLogger(PowerSensor sensor, SessionConfiguration sessionConfig)
        {
            _sensor = sensor;
            _sessionConfig = sessionConfig;

            // This is value needs to be validated to make sure, but we should include
            // the ability to log to some default location.
            if (LogDirectory.Length > 0)
            {
                if (!Directory.Exists(LogDirectory))
                {
                    Directory.CreateDirectory(LogDirectory);
                }
            }

            // Taken at construction; callers may shift it later through SessionStartTime.
            _sessionStartTime = DateTime.Now;
            _previousLogTime = DateTime.MinValue;

            _previousRecord = SensorRecord.Empty;
            _lastLoggedRecord = SensorRecord.Empty;

            _logFolders = new List<SessionLogFolder>();
        }

        public PowerSensor Sensor { get { return _sensor; } }
        public SensorRecord LastLoggedRecord { get { return _lastLoggedRecord; } }

        /// <summary>
        /// PreTest or other constraints may dictate that our log session should actually begin
        /// at some later time.  This allows us to account for this delta.
        /// </summary>
        public DateTime SessionStartTime { get { return _sessionStartTime; } set { _sessionStartTime = value; } }

        public SessionConfiguration SessionConfiguration
        {
            get { return _sessionConfig; }
            set { this._sessionConfig = value; }
        }

        /// <summary>
        /// True if at least one folder is open, and false when there are no folders.
        /// </summary>
        public bool IsOpen
        {
            get
            {
                foreach (SessionLogFolder lf in _logFolders)
                {
                    if (lf.IsOpen)
                        return true;
                }
                return false;
            }
        }


        public static string LogDirectory
        {
            get
            {
                return Properties.Settings.Default.LogDirectory;
            }
            // The directory is created before the setting is assigned. A path that cannot be
            // created is therefore logged and leaves the stored value unchanged. If only Save
            // fails, the in-memory setting already holds the new path.
            set
            {
                try
                {
                    if (!Directory.Exists(value))
                    {
                        Directory.CreateDirectory(value);
                    }
                    Settings.Default.LogDirectory = value;
                    Settings.Default.Save();
                }
                catch (Exception ex)
                {
                    Logger.LogErr(ex);
                }
            }
        }

        /// <summary>
        /// The interval is parsed as whole milliseconds on every call and compared with the time
        /// since the last write. With 1000, records arriving 400 ms and 900 ms after a write are
        /// dropped, and one arriving at 1000 ms is written. A non-integer setting makes int.Parse
        /// throw out of Log.
        /// </summary>
        private void LogRecordBySampleTime(SensorRecord record)
        {
            int samplingInterval =
                int.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingSamplingInterval));

            if (_previousLogTime == DateTime.MinValue)
            {
                // Log the first record
                WriteRecord(record, _sessionConfig);
            }
            else
            {
                TimeSpan dt = DateTime.Now.Subtract(_previousLogTime);
                if (dt.TotalMilliseconds >= samplingInterval)
                {
                    WriteRecord(record, _sessionConfig);
                }
            }
        }

        /// <summary>
        /// PDF folders receive CSV records too. The last-logged record and time are updated even
        /// when no folder took the record, so sampling keeps its pace with an empty folder list.
        /// </summary>
        private void WriteRecord(SensorRecord record, SessionConfiguration config)
        {
            foreach (SessionLogFolder lf in _logFolders)
            {
                switch (lf.LogFormat)
                {
                    case SessionLogFormat.XML:
                        lf.WriteXMLRecord(record, config);
                        break;
                    case SessionLogFormat.CSV:
                    case SessionLogFormat.PDF:
                        lf.WriteCSVRecord(record, config);
                        break;
                    default:
                        break;
                }
            }
            _lastLoggedRecord = record;
            _previousLogTime = DateTime.Now;
        }

        /// <summary>
        /// Builds a header block of quoted label/value pairs ending in CRLF, from localized labels
        /// and the sensor's identity. The creation row uses the time of this call, not the session
        /// start.
        /// </summary>
        public string ToCSV()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("\"{0}\"\r\n", ResourceManager.GetString("Session.Text"));
            sb.AppendFormat("\"{0}\",\"{1}\"\r\n", ResourceManager.GetString("SessionStartTime.Text"), DateUtils.LogFormatDateTime(_sessionStartTime));
            sb.AppendFormat("\"{0}\",\"{1}\"\r\n", ResourceManager.GetString("LogCreated.Text"), DateUtils.LogFormatDateTime(DateTime.Now));
            sb.AppendFormat("\"{0}\",\"{1}\"\r\n", ResourceManager.GetString("SensorType.Text"), _sensor.SensorType);
            sb.AppendFormat("\"{0}\",\"{1}\"\r\n", ResourceManager.GetString("SensorModel.Text"), _sensor.Model);
            sb.AppendFormat("\"{0}\",\"{1}\"\r\n", ResourceManager.GetString("SensorSN.Text"), _sensor.SerialNumber);
            sb.AppendFormat("\"{0}\",\"{1}\"\r\n", ResourceManager.GetString("SensorSoftwareVersion.Text"), _sensor.VersionID);
            sb.AppendFormat("\"{0}\",\"{1}\"\r\n", ResourceManager.GetString("SensorSoftwareBuildDate.Text"), _sensor.VersionBuildDate);
            return sb.ToString();
        }

        #region Public Instance Methods

        /// <summary>
        /// A folder counts as a duplicate only when both path and format match, so the same path
        /// may be registered once per format.
        /// </summary>
        public void AddLogFolder(string path, SessionLogFormat logFormat)
        {
            foreach (SessionLogFolder lf in _logFolders)
            {
                if (lf.Path == path && lf.LogFormat == logFormat)
                    throw new ApplicationException("Session log folder already registered.");
            }

            _logFolders.Add(new SessionLogFolder(path, logFormat, this));
        }

        /// <summary>
        /// Called once per incoming record. Configuration values are parsed afresh on each call, so
        /// changes take effect on the next record. When logging is off, open folders are closed and
        /// the record is not kept as the previous one.
        /// </summary>
        public void Log(SensorRecord record, Dictionary<Measurement, ValueUnitsPair> calculatedResults)
        {
            bool loggingEnabled = bool.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEnabled));

            if (!loggingEnabled)
            {
                if (IsOpen)
                    Close();
                return;
            }

            ValueUnitsPair vup = null;
            ValueUnitsPair triggerValue = null;

            SessionLogEvent triggerEvent = (SessionLogEvent)EnumUtils.Parse(
                typeof(SessionLogEvent),
                _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEvent)
            );

            Measurement triggerMeasurementType = (Measurement)EnumUtils.Parse(
                typeof(Measurement),
                _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingTriggerMeasurement)
            );

            triggerValue = PowerSensorCalculator.CreateVUP(
                _sessionConfig.GetPropertyValue(SessionPropertyName.LoggingTriggerValue)
            );

            // A trigger measurement missing from the results falls back to plain sample-time
            // logging, instead of failing on the dictionary lookups below.
            if (!calculatedResults.ContainsKey(triggerMeasurementType))
            {
                triggerEvent = SessionLogEvent.SampleTime;
            }

            switch (triggerEvent)
            {
                case SessionLogEvent.SampleTime:
                    LogRecordBySampleTime(record);
                    break;

                case SessionLogEvent.SampleTimeTiggerBelowLimit:
                    vup = calculatedResults[triggerMeasurementType];
                    // Below-limit uses < and above-limit uses >=, so a value exactly at the limit
                    // counts as above in every mode.
                    if (vup < triggerValue)
                    {
                        LogRecordBySampleTime(record);
                    }
                    break;

                case SessionLogEvent.SampleTimeTriggerAboveLimit:
                    vup = calculatedResults[triggerMeasurementType];
                    if (vup >= triggerValue)
                    {
                        LogRecordBySampleTime(record);
                    }
                    break;

                // Bypasses the sampling interval. It writes the first record that falls below the
                // limit and, when the value returns to or above it, the record just before that.
                // With limit 4 and values 5, 3, 2, 6, the record with 3 is written on arrival, and
                // the one with 2 is written when 6 arrives.
                case SessionLogEvent.FirstAndLastTriggerBelowLimit:
                    vup = calculatedResults[triggerMeasurementType];
                    if (vup < triggerValue && !_triggerBelowLimit)
                    {
                        // first occurrence
                        _triggerBelowLimit = true;
                        WriteRecord(record, _sessionConfig);
                    }
                    else if (vup >= triggerValue && _triggerBelowLimit)
                    {
                        // last occurrence
                        _triggerBelowLimit = false;
                        // _previousRecord is a real record here, because the flag can only have
                        // been set by an earlier call.
                        WriteRecord(_previousRecord, _sessionConfig);
                    }
                    break;

                // Mirror of the below-limit case, with the region being values at or above the
                // limit.
                case SessionLogEvent.FirstAndLastTriggerAboveLimit:
                    vup = calculatedResults[triggerMeasurementType];
                    if (vup >= triggerValue && !_triggerAboveLimit)
                    {
                        // first occurrence
                        _triggerAboveLimit = true;
                        WriteRecord(record, _sessionConfig);
                    }
                    else if (vup < triggerValue && _triggerAboveLimit)
                    {
                        // last occurrence
                        _triggerAboveLimit = false;
                        WriteRecord(_previousRecord, _sessionConfig);
                    }
                    break;

                default:
                    break;
            }

            // Stored after the switch so that the next call's last-occurrence branch sees this
            // record.
            _previousRecord = record;

        }

        public void SaveSingleRecord(SensorRecord record, SessionConfiguration config)
        {
            SaveSingleRecord(record, config, null);
        } // SaveSingleRecord


        /// <summary>
        /// Writes one record to each folder outside the session stream, with PDF folders again
        /// using the CSV writer. Unlike WriteRecord, it leaves the last-logged record and time
        /// unchanged.
        /// </summary>
        public void SaveSingleRecord(SensorRecord record, SessionConfiguration config, string fileName)
        {
            foreach (SessionLogFolder lf in _logFolders)
            {
                switch (lf.LogFormat)
                {
                    case SessionLogFormat.XML:
                        lf.WriteSingleXMLRecord(record, config, fileName);
                        break;
                    case SessionLogFormat.CSV:
                    case SessionLogFormat.PDF:
                        lf.WriteSingleCSVRecord(record, config, fileName);
                        break;
                    default:
                        break;
                }
            }
        } // SaveSingleRecord


        /// <summary>
        /// Blocks the calling thread and checks each folder's IsBusy once a second until it clears,
        /// closing folders one after another. A folder that stays busy keeps this from returning.
        /// </summary>
        public void Close()
        {
            foreach (SessionLogFolder lf in _logFolders)
            {
                while (lf.IsBusy)
                {
                    System.Threading.Thread.Sleep(1000);
                }
                lf.Close();
            }
        }
        #endregion

        #region Public Static Methods

        /// <summary>
        /// The only way to build an instance, since the constructor is private. It registers
        /// LogDirectory in the saved LoggingFormat. If the format name does not parse or the folder
        /// cannot be added, the error is logged and the logger is returned with no folders.
        /// </summary>
        public static SessionLogger Create(PowerSensor sensor, SessionConfiguration sessionConfig)
        {
            SessionLogger sl = new SessionLogger(sensor, sessionConfig);

            try
            {
                SessionLogFormat logFormat = (SessionLogFormat)Enum.Parse(
                    typeof(SessionLogFormat), Settings.Default.LoggingFormat);
                sl.AddLogFolder(LogDirectory, logFormat);
            }
            catch (Exception ex)
            {
                Logger.LogErr(ex);
            }

            return sl;
        }

        #endregion

        #region Private Static Methods

        /// <summary>
        /// Converts the unicode byteArray to a string
        /// </summary>
        /// <param name="characters"></param>
        /// <returns></returns>
        private static string UnicodeByteArrayToString(byte[] characters)
        {
            string str = System.Text.Encoding.Unicode.GetString(characters);
            // Trim strips the byte order mark and padding left by the encoder, so the output can
            // be fed straight back to DeserializeObject.
            return str.Trim().TrimStart('\uFEFF');
        }


        /// <summary>
        /// Converts a unicode string to sequence of Unicode
        /// character Bytes
        /// </summary>
        /// <param name="pXmlString"></param>
        /// <returns></returns>
        private static byte[] StringToUnicodeByteArray(string pXmlString)
        {
            return System.Text.Encoding.Unicode.GetBytes(pXmlString);
        }


        /// <summary>
        /// Serializes the specified object.
        /// </summary>
        /// <param name="pObject">The p object.</param>
        /// <returns></returns>
        public static string SerializeObject(object pObject)
        {
            try
            {
                // Serializes as UTF-16 into memory and turns the bytes back into a string that
                // begins with the serializer's utf-16 declaration, which DeserializeObject passes
                // through unchanged. On any failure it prints the exception to the console and
                // returns null.
                MemoryStream memoryStream = new MemoryStream();
                XmlSerializer xs = new XmlSerializer(pObject.GetType());
                XmlTextWriter xmlTextWriter = new XmlTextWriter(memoryStream, Encoding.Unicode);
                XmlSerializerNamespaces emptyNamespace = new XmlSerializerNamespaces();
                // Mapping an empty prefix to an empty namespace stops the serializer from adding
                // its default xsi and xsd namespace declarations to the root.
                emptyNamespace.Add("", "");  // no namespace at all
                xs.Serialize(xmlTextWriter, pObject, emptyNamespace);
                memoryStream = (MemoryStream)xmlTextWriter.BaseStream;
                return UnicodeByteArrayToString(memoryStream.ToArray());
            }
            catch (Exception e)
            {
                System.Console.WriteLine(e);
            }
            return null;
        }

        /// <summary>
        /// Deserializes the object
        /// </summary>
        /// <param name="pXmlizedString"></param>
        /// <param name="pType"></param>
        /// <returns></returns>
        public static object DeserializeObject(string pXmlizedString, Type pType)
        {
            // scrubbed the Xml version and encoding.  XPathNavigator messes us this way
            // in the Xml Schema namspace printout for FilterFrequency.
            if (!pXmlizedString.StartsWith("<?xml version=\"1.0\""))
            {
                // Strings taken from a navigator's OuterXml arrive without a declaration. The one
                // added here names utf-16 to match the Unicode bytes the string becomes below.
                pXmlizedString = pXmlizedString.Insert(0, "<?xml version=\"1.0\" encoding=\"utf-16\"?>\r\n");
            }

            XmlSerializer xmlSerializer = new XmlSerializer(pType);

            MemoryStream memoryStream =
                    new MemoryStream(StringToUnicodeByteArray(pXmlizedString));


            XmlTextWriter xmlTextWriter =
                new XmlTextWriter(memoryStream, Encoding.Unicode);


            // Reads from the start of the byte stream. XML that does not match pType makes
            // Deserialize throw, and ProcessSensorLog turns that into its error text.
            return xmlSerializer.Deserialize(memoryStream);
        }

        ///<summary>
        ///Selects information from an XML document using a path
        ///</summary> 
        public static SensorLogData ProcessSensorLog(SensorLog log, ref string errorLog)
        {
            // On success, Configuration and Data hold one entry per record read. On any failure,
            // the method appends to errorLog and returns null.
            SensorLogData logData = new SensorLogData();
            logData.Configuration = new List<SessionConfiguration>();
            logData.Data = new List<SensorRecord>();

            XmlDocument xmlDocument = null;
            XPathNavigator navigator = null;

            try
            {
                // Sample code used from example:http://support.microsoft.com/default.aspx/kb/816664
                // Create a new XmlDocument object.
                xmlDocument = new XmlDocument();
                // With no resolver, external DTDs and entities referenced by the file are not
                // fetched while loading.
                xmlDocument.XmlResolver = null;
                // Load an XML file into the XmlDocument object.
                xmlDocument.Load(log.Filename);

                // Create a navigator. Typically, navigators are used for reading XML.
                navigator = xmlDocument.CreateNavigator();


                switch (log.LogType)
                {
                    case SessionLogType.Log:

                        // Select content from an XML document using a XPath expression
                        navigator.MoveToChild("SessionLog", "");

                        // Expects the first child of SessionLog to be a SessionRecord. Each pass
                        // reads its SessionConfiguration and RecordData children and returns to
                        // the record. MoveToNext then moves to the next SessionRecord sibling
                        // until there are none left.
                        navigator.MoveToFirstChild();
                        do
                        {
                            navigator.MoveToChild(typeof(SessionConfiguration).Name, "");
                            logData.Configuration.Add(
                                (SessionConfiguration)DeserializeObject(navigator.OuterXml, typeof(SessionConfiguration)));

                            navigator.MoveToParent();


                            navigator.MoveToChild("RecordData", "");
                            logData.Data.Add(
                                (SensorRecord)DeserializeObject(navigator.OuterXml, typeof(SensorRecord)));
                            navigator.MoveToParent();

                        } while (navigator.MoveToNext("SessionRecord", ""));
                        break;

                    case SessionLogType.Snapshot:
                        // A snapshot's root is a single SessionRecord, so exactly one
                        // configuration and one record are read.
                        navigator.MoveToChild("SessionRecord", "");

                        navigator.MoveToChild(typeof(SessionConfiguration).Name, "");
                        logData.Configuration.Add(
                            (SessionConfiguration)DeserializeObject(navigator.OuterXml, typeof(SessionConfiguration)));
                        navigator.MoveToParent();

                        navigator.MoveToChild("RecordData", "");
                        logData.Data.Add(
                            (SensorRecord)DeserializeObject(navigator.OuterXml, typeof(SensorRecord)));
                        break;
                }
            }
            catch (Exception ex)
            {
                // Produces "message:" followed by a line with the inner message and the XML of the
                // node being read when the failure happened. SessionLogValidator splits this text
                // on the newline and colons into rows.
                errorLog += ex.Message + ":\n";
                errorLog += (ex.InnerException != null ? ex.InnerException.Message : "") +
                    ", XML=[" + (navigator != null ? navigator.OuterXml : "") + "]";
                return null;
            }

            return logData;
        }

        #endregion
    }
}

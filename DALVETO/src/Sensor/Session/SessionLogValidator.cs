/*
 * Checks a saved sensor session file against the XML schema and, if the file loads, fills a
 * SensorLog with its header attributes and the data parsed by SessionLogger.ProcessSensorLog.
 * Schema events, load failures and processing errors are all collected as HTML table rows, with a
 * running count. ErrorMessage wraps those rows into a full page for display. Validate resets this
 * state on each call, so ErrorCount and ErrorMessage describe only the latest file.
 */
using System;
using System.Xml;
using System.IO;
using System.Windows.Forms;
using DALVETO.UI;

namespace DALVETO.Sensor.Session
{
    public class SessionLogValidator
    {
        private static string SCHEMA_PATH = "SessionLog.xsd";

        private int _errorCount;
        private string _errorMessage;

        public SessionLogValidator()
        {
            ClearErrors();
        }

        public int ErrorCount { get { return _errorCount; } }

        public string ErrorMessage
        {
            get
            {
                return "<html>\n" +
                       "<head></head>\n" +
                       "<body style=\"font-family: helvetica; font-size: 8px;\">\n" +
                       "<table>\n" +
                       _errorMessage + "\n" +
                       "</table>\n" +
                       "</body>\n" +
                       "</html>\n";
            }
        }

        private void ClearErrors()
        {
            _errorCount = 0;
            _errorMessage = "";
        }

        /// <summary>
        /// Splits a multi-line error text into title and message rows. The text before the first
        /// colon becomes the title, and the text between the first and second colon becomes the
        /// message. If any line has no colon, the index lookup throws and the whole text is added
        /// again as one untitled row, after whatever rows earlier lines already produced.
        /// </summary>
        private void AppendError(string messages)
        {
            try
            {
                string[] lines = messages.Split('\n');
                foreach (string line in lines)
                {
                    string key = line.Split(':')[0];
                    string val = line.Split(':')[1];
                    AppendError(key, val);
                }
            }
            catch (Exception ex)
            {
                Logger.LogErr(ex);
                AppendError(null, messages);
            }
        }

        /// <summary>
        /// Adds a highlighted title row only when a title is given, then a message row; each call
        /// counts as exactly one error, whether or not a title row was written.
        /// </summary>
        private void AppendError(string title, string message)
        {
            string html = "";
            if (!string.IsNullOrEmpty(title))
            {
                html += "<tr style=\"background: cyan; font-weight: bold;\"><td>\n";
                html += title;
                html += "</td><tr>\n";
            }

            html += "<tr><td>\n";
            html += message;
            html += "</td><tr>\n";

            _errorMessage += html;
            _errorCount++;
        }

        private void ValidationHandler(object sender, System.Xml.Schema.ValidationEventArgs e)
        {
            string message = "";
            message += System.IO.Path.GetFileName(e.Exception.SourceUri);
            message += string.Format(" (line {0}, position {1}): {2}: ",
                e.Exception.LineNumber, e.Exception.LinePosition, e.Severity);

            AppendError(message, e.Message);
        }

        /// <summary>
        /// Returns true only when no row was recorded. The log is set to null when loading or
        /// processing fails, but schema events alone leave it filled, so callers must check the
        /// return value and not just the log.
        /// </summary>
        public bool Validate(string xmlFilePath, ref SensorLog log)
        {
            ClearErrors();
            XmlReader reader = null;

            // Set first because ProcessSensorLog reopens the file by this name and, together with
            // LogType, chooses how to read it.
            log.Filename = xmlFilePath;

            try
            {
                XmlReaderSettings settings = new XmlReaderSettings();
                settings.Schemas.Add("", SCHEMA_PATH);
                settings.ValidationType = ValidationType.Schema;
                settings.ValidationEventHandler += new System.Xml.Schema.ValidationEventHandler(ValidationHandler);

                reader = XmlReader.Create(xmlFilePath, settings);
                XmlDocument document = new XmlDocument();
                document.Load(reader);

                // You can then read the document in the normal fashion.
                System.Xml.XPath.XPathNavigator nav = document.CreateNavigator();
                // If the root is neither element, LogType keeps its old value and the navigator
                // stays on the document node. The attribute reads then return empty strings, and
                // DateTime.Parse on the empty created value throws into the catch below.
                if (nav.MoveToChild("SessionLog", ""))
                {
                    log.LogType = SessionLogType.Log;
                }
                else if (nav.MoveToChild("SessionRecord", ""))
                {
                    log.LogType = SessionLogType.Snapshot;
                }

                string processErrorLog = "";
                log.SensorType = nav.GetAttribute("sensorType", "");
                log.Model = nav.GetAttribute("model", "");
                log.SerialNumber = nav.GetAttribute("serialNumber", "");
                log.CreationDate = DateTime.Parse(nav.GetAttribute("created", ""));

                log.LogData = SessionLogger.ProcessSensorLog(log, ref processErrorLog);

                if (processErrorLog.Length > 0)
                {
                    // The error text from ProcessSensorLog has the colon and newline layout that
                    // the string overload splits into rows.
                    AppendError(processErrorLog);
                    log = null;
                }

            }
            catch (Exception ex)
            {
                AppendError(Path.GetFileName(xmlFilePath), ex.Message);
                log = null;
            }
            finally
            {
                if (reader != null)
                {
                    reader.Close();
                }
            }

            return _errorCount == 0;
        }

    }
}

using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace DALVETO.UI
{
    public class Logger
    {
        public const string LOG_SOURCE = "DALVETO2";

        /// <summary>
        /// A wrapper to tell Windows to log errors for us. Requires Admin access.
        /// </summary>
        /// <param name="ex"></param>
        public static void LogErr(string errorText)
        {
            try
            {
                // Checking and creating a source needs admin rights; without them this throws and
                // the message box below is shown instead.
                if (!EventLog.SourceExists(LOG_SOURCE))
                {
                    EventLog.CreateEventSource(LOG_SOURCE, "Application");
                }
                // Every entry uses event ID 1 in the Application log.
                EventLog.WriteEntry(LOG_SOURCE, errorText, EventLogEntryType.Error, 1);
            }
            catch (Exception e)
            {
                //if we can't register as a log source...
                string message = String.Format("Unable to write error to Event Log. {0}. Run DALVETO2 as Administrator, or make sure \"{1}\" is a registered Event Log Source.\r\n\r\nError Details:\r\n{2}", e.Message.TrimEnd('.'), LOG_SOURCE, errorText);
                // Falls back to a message box so the error text is not lost; this blocks the
                // calling thread until dismissed.
                MessageBox.Show(message, "Logging Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        public static void LogErr(Exception ex)
        {
            String errText = "";
            errText += ex.Message + "\r\n";
            errText += ex.StackTrace + "\r\n";

            // Only one inner exception level is recorded; deeper ones are dropped.
            if (ex.InnerException != null)
            {
                errText += "\r\nInner Exception:\r\n";
                errText += ex.InnerException.Message + "\r\n";
                errText += ex.InnerException.StackTrace + "\r\n";
            }

            LogErr(errText);
        }

        /// <summary>
        /// Logs the error with the object it came from (a sensor, a log folder) named first.
        /// </summary>
        public static void LogErr(string errorText, object source)
        {
            LogErr(source + ":\r\n" + errorText);
        }

        public static void LogErr(Exception ex, object source)
        {
            LogErr(ex.ToString(), source);
        }
    }
}

using System;
using System.Globalization;

namespace DALVETO.Sensor
{
    public class DateUtils
    {
        /// <summary>
        /// Date and time as written in session logs, for example "2013-11-26 09:36:45"; the same
        /// in every culture, and read back by DateTime.Parse.
        /// </summary>
        public static string LogFormatDateTime(DateTime dateTime)
        {
            return dateTime.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
        }
    }
}

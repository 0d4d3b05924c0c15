using System;
using NationalInstruments.UI;
using DALVETO.Sensor;

namespace DALVETO.UI.CustomControls
{
    /// <summary>
    /// An NI format provider for displaying elapsed time. Converts a double value
    /// that represents a number of hours into an hh:mm:ss string.
    /// 
    /// Requires use of the ElapsedTime scale.
    /// </summary>
    public class ElapsedTimeFormatString : FormatString
    {
        /// <summary>
        /// The axis value is a count of hours, and leading zeros are trimmed so short spans read as
        /// mm:ss or ss.
        /// </summary>
        public override string FormatDouble(double time)
        {
            return HoursToElapsedTimeString(time, true);
        }

        /// <summary>
        /// Transforms an elapsed time string (xxxx::hh:mm:ss) into its value in hours.
        /// If the input string is not valid, it returns -1.
        /// </summary>
        /// <param name="elapsedTime"></param>
        /// <returns></returns>
        public static double ElapseTimeStringToHours(string elapsedTime)
        {
            double ret = 0;

            try
            {
                // Fewer than three colon-separated fields, or a non-numeric field, throws and
                // falls through to the -1 result.
                double hours = Double.Parse(elapsedTime.Split(':')[0]);
                double minutes =  Double.Parse(elapsedTime.Split(':')[1]);
                double seconds = Double.Parse(elapsedTime.Split(':')[2]);

                // Example: "1:30:36" gives 36/3600 + 30/60 + 1 = 1.51 hours.
                ret += seconds / 60 / 60;
                ret += minutes / 60;
                ret += hours;
            }
            catch
            {
                ret = -1;
            }

            return ret;
        }

        /// <summary>
        /// Takes a double (value in hours) and makes a string to represent
        /// it. Rolls up to hours, and then stops there. Doesn't call days, etc.
        /// </summary>
        /// <param name="time"></param>
        /// <returns></returns>
        public static string HoursToElapsedTimeString(double hours)
        {
            return HoursToElapsedTimeString(hours, false);
        }

        /// <summary>
        /// Overload that can trim leading 0's and :'s for strings up to an hour
        /// </summary>
        /// <param name="hours"></param>
        /// <param name="trimZeros"></param>
        /// <returns></returns>
        public static string HoursToElapsedTimeString(double hours, bool trimZeros)
        {
            string ret = "";

            double hoursPart = hours; //whole hours has a remainder after we strip off the minutes
            // Example: 1.51 hours gives 0.51 * 60 = 30.6 minutes, then 0.6 * 60 = 36 seconds after
            // flooring.
            double minutesPart = (hours - System.Math.Floor(hours)) * Constants.MINUTES_PER_HOUR; //note the truncation, with the remainder as seconds below
            double secondsPart = (minutesPart - System.Math.Floor(minutesPart)) * Constants.SECONDS_PER_MINUTE;

            minutesPart = System.Math.Floor(minutesPart);
            secondsPart = System.Math.Floor(secondsPart);

            //Bump the minutes and hours to preserve 59:59 instead of 58:60
            if (secondsPart == 60)
            {
                secondsPart = 0;
                minutesPart++;
            }

            //just want to do this once
            if (minutesPart == 60)
            {
                minutesPart = 0;
                hoursPart++;
            }

            // Hours are floored here only, and are not wrapped into days, so values of 100 hours
            // or more print with three or more digits.
            ret = string.Format("{0:00}:{1:00}:{2:00}", System.Math.Floor(hoursPart), minutesPart, secondsPart);

            if (trimZeros)
            {
                // Example: "00:05:07" becomes ":05:07" and then "5:07"; an all-zero value trims to
                // ":" and then to an empty string, so ret[0] throws.
                ret = ret.TrimStart('0');
                if (ret[0] == ':')
                {
                    ret = ret.TrimStart(':');
                }
            }

            return ret;
        }
    }
}

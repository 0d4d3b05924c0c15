/*
 * Shared unit-conversion constants plus a fixed en-US culture for culture-independent number
 * formatting and parsing.
 */
using System.Globalization;

namespace DALVETO.UI
{
    public class Constants
    {
        public const int SECONDS_PER_MINUTE = 60;
        public const int MINUTES_PER_HOUR = 60;
        public const int MILLISECONDS_PER_SECOND = 1000;
        public const int MILLISECONDS_PER_MINUTE = SECONDS_PER_MINUTE * MILLISECONDS_PER_SECOND;
        /// <summary>
        /// Derived: 60 minutes × 60,000 ms = 3,600,000 ms per hour.
        /// </summary>
        public const int MILLISECONDS_PER_HOUR = MINUTES_PER_HOUR * MILLISECONDS_PER_MINUTE;
        public const int MILLIWATTS_PER_WATT = 1000;
        /// <summary>
        /// Equals 1000 because both steps are a factor of a thousand.
        /// </summary>
        public const int WATTS_PER_KILOWATT = MILLIWATTS_PER_WATT;
        public static readonly CultureInfo MATH_CULTURE = new CultureInfo("en-US");
    }
}

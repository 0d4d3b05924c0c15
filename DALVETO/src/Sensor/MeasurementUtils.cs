/*
 * Maps each kind of measurement to the units its values can be expressed in, through one static
 * switch that callers use to offer unit choices for a measurement.
 */
namespace DALVETO.Sensor
{
    public class MeasurementUtils
    {
        /// <summary>
        /// The same array instance is returned for every power measurement, so an element written
        /// by one caller is seen by all later callers.
        /// </summary>
        private static readonly MeasurementUnits[] PowerUnits = new MeasurementUnits[] {
            MeasurementUnits.MicroWatts, MeasurementUnits.MilliWatts, MeasurementUnits.Watts,
            MeasurementUnits.KiloWatts, MeasurementUnits.DecibelMilliWatts };

        /// <summary>
        /// The units a value of the measurement can be given in, as the calculators report it:
        /// powers in watts or dBm, return loss and crest factor in dB, ratios in percent.
        /// </summary>
        public static MeasurementUnits[] GetPossibleUnits(Measurement measurement)
        {
            switch (measurement)
            {
                case Measurement.ForwardAverage:
                case Measurement.ReflectedAverage:
                case Measurement.PositivePeak:
                case Measurement.NegativePeak:
                case Measurement.Peak:
                case Measurement.PeakAverage:
                case Measurement.Burst:
                    return PowerUnits;
                case Measurement.ReturnLoss:
                case Measurement.Crest:
                    // Each of these cases builds a fresh one-element array on every call.
                    return new MeasurementUnits[] { MeasurementUnits.Decibel };
                case Measurement.MatchEfficiency:
                case Measurement.ReflectedPercentage:
                case Measurement.DutyCycle:
                case Measurement.CCDF:
                    return new MeasurementUnits[] { MeasurementUnits.Percentage };
                case Measurement.Temperature:
                    return new MeasurementUnits[] { MeasurementUnits.Celcius };
                case Measurement.Filter:
                    return new MeasurementUnits[] { MeasurementUnits.KiloHertz };
                // Any measurement not listed above, such as Measurement.Match, gets the single
                // unit MeasurementUnits.None.
                default:
                    return new MeasurementUnits[] { MeasurementUnits.None };
            }
        }
    }
}

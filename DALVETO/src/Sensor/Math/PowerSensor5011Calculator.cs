/*
 * Computes forward average power for the 5011 model in place of the base calculation. The record's
 * forward power goes to dBm, the session's input offset is added, and the result converts back to
 * watts only when watts are requested.
 */
using System;
using DALVETO.Sensor.Session;

namespace DALVETO.Sensor.Math
{
    public class PowerSensor5011Calculator : PowerSensorCalculator
    {
        public PowerSensor5011Calculator(SessionConfiguration config) : base(config)  
        {
        }

        override public ValueUnitsPair GetForwardAverage(MeasurementUnits units)
        {
            ValueUnitsPair forwardAverage = _calculationHolder[Measurement.ForwardAverage];

            // From this line on the variable holds a dBm value despite its name; an offset of 3
            // raises a 40 dBm reading to 43.
            double powerInWatts = Watts_To_dBm(CurrentRecord.ForwardPower);
            powerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            if (units == MeasurementUnits.Watts)
            {
                powerInWatts = dBm_To_Watts(powerInWatts);
            }

            forwardAverage.Timestamp = CurrentRecord.Timestamp;
            forwardAverage.Precision = _decimalPrecision;
            forwardAverage.Value = powerInWatts;
            forwardAverage.Units = units;

            return forwardAverage;
        }
    }
}

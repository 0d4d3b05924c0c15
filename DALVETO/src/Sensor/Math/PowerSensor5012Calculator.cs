/*
 * Extends the base calculator for the 5012 model with reflected, peak, burst, crest, CCDF and
 * match measurements. Calculate starts from the base results and adds ten more entries, each built
 * by a Get method that reads CurrentRecord and the session configuration. Each Get method fetches
 * its result object from _calculationHolder by measurement key, then sets timestamp, precision,
 * value and, in most cases, units. Rho feeds VSWR, and both Rho and return loss come from the
 * forward and reflected averages. Calculate does not call GetFilter or GetDutyCycle, so callers
 * must request those directly.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DALVETO.Sensor.Session;

namespace DALVETO.Sensor.Math
{
    public class PowerSensor5012Calculator : PowerSensorCalculator
    {
        public PowerSensor5012Calculator(SessionConfiguration config)
            : base(config)
        {
        }

        /// <summary>
        /// Dictionary.Add throws ArgumentException if the base results already hold any of these
        /// keys, so none of these ten may also come from base.Calculate. The units passed here fix
        /// what the table stores: watts for reflected, peak and burst, and decibels for crest.
        /// </summary>
        override public Dictionary<Measurement, ValueUnitsPair> Calculate(SensorRecord data)
        {
            Dictionary<Measurement, ValueUnitsPair> calculatedData = base.Calculate(data);

            calculatedData.Add(Measurement.ReflectedAverage, GetReflectedAverage(MeasurementUnits.Watts));
            calculatedData.Add(Measurement.Peak, GetPeak(MeasurementUnits.Watts));
            calculatedData.Add(Measurement.Burst, GetBurst(MeasurementUnits.Watts));
            calculatedData.Add(Measurement.Crest, GetCrest(MeasurementUnits.DecibelMilliWatts));
            calculatedData.Add(Measurement.CCDF, GetCCDF());
            calculatedData.Add(Measurement.MatchEfficiency, GetEfficiencyPercentage());
            calculatedData.Add(Measurement.VSWR, GetVSWR());
            calculatedData.Add(Measurement.Rho, GetRho());
            calculatedData.Add(Measurement.ReturnLoss, GetReturnLoss());
            calculatedData.Add(Measurement.ReflectedPercentage, GetReflectedPercentage());

            return calculatedData;
        }

        /// <summary>
        /// Only the dBm path adds the input offset; in watts the raw record peak is returned, which
        /// is what Calculate asks for.
        /// </summary>
        public ValueUnitsPair GetPeak(MeasurementUnits units)
        {
            ValueUnitsPair peak = _calculationHolder[Measurement.Peak];

            double powerInWatts = CurrentRecord.PeakPower;
            if (units == MeasurementUnits.DecibelMilliWatts)
            {
                powerInWatts = Watts_To_dBm(powerInWatts);
                powerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            }
            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = powerInWatts;
            peak.Units = units;

            return peak;
        }

        /// <summary>
        /// Rho is the square root of reflected over forward power in watts: 1 W reflected against
        /// 100 W forward gives sqrt(0.01) = 0.1. A zero forward power yields Infinity or NaN rather
        /// than an exception, and Units keep whatever the held object already had.
        /// </summary>
        public ValueUnitsPair GetRho()
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.Rho];
            ValueUnitsPair fwd = GetForwardAverage(MeasurementUnits.Watts);
            ValueUnitsPair refd = GetReflectedAverage(MeasurementUnits.Watts);

            double rho = System.Math.Sqrt(refd.Value / fwd.Value);

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = rho;

            return vup;
        }
        public ValueUnitsPair GetVSWR()
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.VSWR];
            double vswr = GetRho().Value;

            // With rho 0.1 this gives 1.1 / 0.9 ≈ 1.22; a rho of 1 divides by zero and gives
            // Infinity.
            vswr = (1 + vswr) / (1 - vswr);
            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = vswr;

            return vup;
        }

        public ValueUnitsPair GetReturnLoss()
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.ReturnLoss];
            ValueUnitsPair fwd = GetForwardAverage(MeasurementUnits.DecibelMilliWatts);
            ValueUnitsPair refd = GetReflectedAverage(MeasurementUnits.DecibelMilliWatts);

            // Subtracting dBm values gives a ratio in dB: 30 dBm reflected against 50 dBm forward
            // gives -20.
            double returnLoss = refd.Value - fwd.Value;

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = returnLoss;
            vup.Units = MeasurementUnits.Decibel;

            return vup;
        }

        public ValueUnitsPair GetBurst(MeasurementUnits units)
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.Burst];

            double powerInWatts = CurrentRecord.Burst;

            // In Auto mode the record's own burst value is used, without the input offset;
            // otherwise burst is derived from offset-corrected forward power divided by the
            // configured duty-cycle fraction.
            if (_sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle).Equals(MeterRange.Auto.ToString()) )
            {
                powerInWatts = Watts_To_dBm(powerInWatts);
            }
            else
            {
                powerInWatts = Watts_To_dBm(CurrentRecord.ForwardPower);
                powerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
                powerInWatts = dBm_To_Watts(powerInWatts);
                // The duty-cycle setting is a percentage, hence the /100: 10 W forward with a
                // setting of 25 gives 10 / 0.25 = 40 W.
                powerInWatts /= ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle)) / 100;
                powerInWatts = Watts_To_dBm(powerInWatts);
            }

            if (units == MeasurementUnits.Watts)
            {
                powerInWatts = dBm_To_Watts(powerInWatts);
            }

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = powerInWatts;
            vup.Units = units;

            return vup;
        }

        public ValueUnitsPair GetCrest(MeasurementUnits units)
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.Crest];
            double crest = CurrentRecord.Crest;
            // Watts selects the plain ratio with no units; any other unit, including the dBm that
            // Calculate passes, converts with Watts_To_dB and reports decibels.
            if (units == MeasurementUnits.Watts)
            {
                vup.Units = MeasurementUnits.None;
            }
            else
            {
                crest = Watts_To_dB(crest);
                vup.Units = MeasurementUnits.Decibel;
            }

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = crest;

            return vup;
        }

        public ValueUnitsPair GetFilter()
        {
            ValueUnitsPair filter = _calculationHolder[Measurement.Filter];
            double filterValue = CurrentRecord.Filter;

            //Conver milli from the first sensor
            if (filterValue == 4500d)
            {
                // 4500 becomes 4.5 so it matches the kilohertz units set below; every other value
                // passes through unchanged.
                filterValue /= 1000d;

            }

            filter.Timestamp = CurrentRecord.Timestamp;
            filter.Precision = _decimalPrecision;
            filter.Value = filterValue;
            filter.Units = MeasurementUnits.KiloHertz;
            return filter;
        }

        public ValueUnitsPair GetCCDF()
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.CCDF];

            double ccdf = CurrentRecord.CCDF;

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = ccdf;

            return vup;
        }

        public ValueUnitsPair GetDutyCycle()
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.DutyCycle];

            double dutyCycle = CurrentRecord.DutyCycle;

            // Any setting other than the Auto string replaces the recorded duty cycle with the
            // configured number.
            if (!_sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle).Equals(MeterRange.Auto.ToString()) )
            {
                dutyCycle = ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle));
            }

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = dutyCycle;
            vup.Units = MeasurementUnits.Percentage;

            return vup;
        }

    }
}

using System;
using System.Collections.Generic;
using System.Linq;
using DALVETO.Sensor.Session;

namespace DALVETO.Sensor.Math
{
    /// <summary>
    /// Adds reflected, peak, burst, crest, CCDF and match figures to the base results for each
    /// record.
    /// </summary>
    public class PowerSensor5012Calculator : PowerSensorCalculator
    {
        public PowerSensor5012Calculator(SessionConfiguration config)
            : base(config)
        {
        }

        override public Dictionary<Measurement, ValueUnitsPair> Calculate(SensorRecord data)
        {
            Dictionary<Measurement, ValueUnitsPair> calculatedData = base.Calculate(data);

            // Dictionary.Add throws if the base result already holds any of these keys.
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

        public ValueUnitsPair GetPeak(MeasurementUnits units)
        {
            // The holder object is reused and overwritten on every call, so a returned pair
            // changes on the next calculation.
            ValueUnitsPair peak = _calculationHolder[Measurement.Peak];

            double powerInWatts = CurrentRecord.PeakPower;
            if (units == MeasurementUnits.DecibelMilliWatts)
            {
                powerInWatts = Watts_To_dBm(powerInWatts);
                // The input offset applies only in dBm; a Watts result is the raw record value.
                powerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            }
            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = powerInWatts;
            peak.Units = units;

            return peak;
        }

        public ValueUnitsPair GetRho()
        {
            ValueUnitsPair peak = _calculationHolder[Measurement.Rho];
            ValueUnitsPair fwd = GetForwardAverage(MeasurementUnits.Watts);
            ValueUnitsPair refd = GetReflectedAverage(MeasurementUnits.Watts);

            // Rho is the square root of reflected over forward power; 1 W reflected on 100 W
            // forward gives 0.1. Zero forward power divides by zero.
            double rho = System.Math.Sqrt(refd.Value / fwd.Value);

            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = rho;

            return peak;
        }
        public ValueUnitsPair GetVSWR()
        {
            ValueUnitsPair peak = _calculationHolder[Measurement.VSWR];
            double vswr = GetRho().Value;

            // VSWR from rho, so rho 0.1 gives 1.1/0.9, about 1.22; rho of 1 divides by zero.
            vswr = (1 + vswr) / (1 - vswr);
            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = vswr;

            return peak;
        }

        public ValueUnitsPair GetReturnLoss()
        {
            ValueUnitsPair peak = _calculationHolder[Measurement.ReturnLoss];
            ValueUnitsPair fwd = GetForwardAverage(MeasurementUnits.DecibelMilliWatts);
            ValueUnitsPair refd = GetReflectedAverage(MeasurementUnits.DecibelMilliWatts);

            // Difference of the two dBm readings; reflected 20 dBm with forward 50 dBm gives -30
            // dB.
            double returnLoss = refd.Value - fwd.Value;

            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = returnLoss;
            peak.Units = MeasurementUnits.Decibel;

            return peak;
        }

        public ValueUnitsPair GetBurst(MeasurementUnits units)
        {
            ValueUnitsPair peak = _calculationHolder[Measurement.Burst];

            double powerInWatts = CurrentRecord.Burst;

            // In Auto the sensor's own burst value is used; otherwise burst is the offset forward
            // power divided by the configured duty cycle in percent.
            if (_sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle).Equals(MeterRange.Auto.ToString()) )
            {
                powerInWatts = Watts_To_dBm(powerInWatts);
            }
            else
            {
                powerInWatts = Watts_To_dBm(CurrentRecord.ForwardPower);
                powerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
                powerInWatts = dBm_To_Watts(powerInWatts);
                // A 25 percent duty cycle divides by 0.25, so 10 W average becomes 40 W burst.
                powerInWatts /= ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle)) / 100;
                powerInWatts = Watts_To_dBm(powerInWatts);
            }

            if (units == MeasurementUnits.Watts)
            {
                powerInWatts = dBm_To_Watts(powerInWatts);
            }

            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = powerInWatts;
            peak.Units = units;

            return peak;
        }

        public ValueUnitsPair GetCrest(MeasurementUnits units)
        {
            ValueUnitsPair peak = _calculationHolder[Measurement.Crest];
            double powerInWatts = CurrentRecord.Crest;
            if (units == MeasurementUnits.Watts)
            {
                peak.Units = MeasurementUnits.None;
            }
            else
            {
                // Crest in Watts is a unitless ratio; otherwise it is converted to dB.
                powerInWatts = Watts_To_dB(powerInWatts);
                peak.Units = MeasurementUnits.Decibel;
            }

            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = powerInWatts;

            return peak;
        }

        public ValueUnitsPair GetFilter()
        {
            ValueUnitsPair filter = _calculationHolder[Measurement.Filter];
            double filterValue = CurrentRecord.Filter;

            //Conver milli from the first sensor
            if (filterValue == 4500d)
            {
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
            ValueUnitsPair peak = _calculationHolder[Measurement.CCDF];

            double powerInWatts = CurrentRecord.CCDF;

            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = powerInWatts;

            return peak;
        }

        public ValueUnitsPair GetDutyCycle()
        {
            ValueUnitsPair peak = _calculationHolder[Measurement.DutyCycle];

            double powerInWatts = CurrentRecord.DutyCycle;

            // Unless set to Auto, the configured duty cycle replaces the measured one.
            if (!_sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle).Equals(MeterRange.Auto.ToString()) )
            {
                powerInWatts = ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle));
            }

            peak.Timestamp = CurrentRecord.Timestamp;
            peak.Precision = _decimalPrecision;
            peak.Value = powerInWatts;
            peak.Units = MeasurementUnits.Percentage;

            return peak;
        }

    }
}

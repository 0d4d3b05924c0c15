/*
 * Extends the base power calculator with peak, peak-average and match-quality figures taken from
 * the positive and negative peak fields of the current record. Calculate lets the base class store
 * the record, update the smoothing window and compute the forward average, then adds the remaining
 * entries. Each getter writes into the one ValueUnitsPair the base class keeps per measurement and
 * returns that same object. The dictionary Calculate returns therefore holds references that later
 * getter calls overwrite, so the order of calls decides the units each entry ends with.
 */
using System;
using System.Collections.Generic;


using DALVETO.Sensor;
using DALVETO.Sensor.Session;

namespace DALVETO.Sensor.Math
{
    public class PowerSensor5010Calculator : PowerSensorCalculator
    {
        public PowerSensor5010Calculator(SessionConfiguration config ) : base(config)
        {
        }

        /// <summary>
        /// The base call must come first: it stores the record and updates the window that
        /// CurrentRecord reads, and it supplies the ForwardAverage entry. Dictionary.Add throws on
        /// a repeated key, so each measurement may be added only once here.
        /// </summary>
        public override Dictionary<Measurement,ValueUnitsPair> Calculate(DALVETO.Sensor.SensorRecord data)
        {
         
            Dictionary<Measurement, ValueUnitsPair> retVal = base.Calculate(data);
            retVal.Add(Measurement.ReflectedAverage, GetReflectedAverage(MeasurementUnits.Watts));
            retVal.Add(Measurement.PositivePeak, GetPositivePeak(MeasurementUnits.Watts));
            retVal.Add(Measurement.PeakAverage, GetPeakAverage(MeasurementUnits.Watts));
            retVal.Add(Measurement.NegativePeak, GetNegativePeak(MeasurementUnits.Watts));
            retVal.Add(Measurement.MatchEfficiency, GetEfficiencyPercentage());
            retVal.Add(Measurement.VSWR, GetVSWR());
            retVal.Add(Measurement.Rho, GetRho());
            retVal.Add(Measurement.ReturnLoss, GetReturnLoss());
            // GetReturnLoss, just above, leaves the shared ForwardAverage and ReflectedAverage
            // objects holding dBm values. This call requests both in watts again, so keeping it
            // last leaves those dictionary entries in watts.
            retVal.Add(Measurement.ReflectedPercentage, GetReflectedPercentage());
          
            return retVal;
        }

        /// <summary>
        /// In watts the raw record value is returned unchanged. Only the dBm path adds the
        /// session's InputOffset: 2 W is 33.01 dBm, and an offset of 1.5 makes it 34.51.
        /// </summary>
        public ValueUnitsPair GetPositivePeak(MeasurementUnits units)
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.PositivePeak];
            double peakPowerInWatts = CurrentRecord.PositivePeakPower;

            if (units == MeasurementUnits.DecibelMilliWatts)
            { 
                peakPowerInWatts = PowerSensorCalculator.Watts_To_dBm(peakPowerInWatts);
                peakPowerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            }
            

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = PowerSensorCalculator._decimalPrecision;
            vup.Value = peakPowerInWatts;
            vup.Units = units;

            return vup;

        }

        /// <summary>
        /// Averages the two peaks in watts: 120 W and 80 W give 100 W, or 50 dBm when dBm is
        /// requested. Unlike the single-peak getters, no InputOffset is added here. Calling the
        /// peak getters also rewrites their shared entries in watts.
        /// </summary>
        public ValueUnitsPair GetPeakAverage(MeasurementUnits units)
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.PeakAverage];
            double peakAverageInWatts = (GetPositivePeak(MeasurementUnits.Watts).Value + 
                                         GetNegativePeak(MeasurementUnits.Watts).Value) / 2.0;

            if (units == MeasurementUnits.DecibelMilliWatts)
            { 
                peakAverageInWatts = PowerSensorCalculator.Watts_To_dBm(peakAverageInWatts);
            }
            

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = PowerSensorCalculator._decimalPrecision;
            vup.Value = peakAverageInWatts;
            vup.Units = units;

            return vup;

        }

        public ValueUnitsPair GetNegativePeak(MeasurementUnits units)
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.NegativePeak];
            double peakPowerInWatts = CurrentRecord.NegativePeakPower;
            if (units == MeasurementUnits.DecibelMilliWatts)
            { 
                peakPowerInWatts = PowerSensorCalculator.Watts_To_dBm(peakPowerInWatts);
                peakPowerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            }
            

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = PowerSensorCalculator._decimalPrecision;
            vup.Value = peakPowerInWatts;
            vup.Units = units;

            return vup;

        }

        /// <summary>
        /// Computed from rho as (1 + rho) / (1 - rho), so rho 0.2 gives 1.2 / 0.8 = 1.5. A rho of 1
        /// divides by zero and gives infinity, and a larger rho gives a negative result.
        /// </summary>
        public ValueUnitsPair GetVSWR()
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.VSWR];
            double vswr = GetRho().Value;
            vswr = (1.0 + vswr) / (1.0 - vswr);

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = PowerSensorCalculator._decimalPrecision;
            vup.Value = vswr;

            return vup;
        }

        /// <summary>
        /// Reflected minus forward, both in dBm after offsets, so the result is usually negative:
        /// 36.02 dBm reflected and 50 dBm forward give -13.98 dB. InputOffset cancels out.
        /// MatchOffset is subtracted from forward and added to reflected, so it shifts the result
        /// by twice its value.
        /// </summary>
        public ValueUnitsPair GetReturnLoss()
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.ReturnLoss];

            ValueUnitsPair forward = GetForwardAverage(MeasurementUnits.DecibelMilliWatts);
            ValueUnitsPair  reflected = GetReflectedAverage(MeasurementUnits.DecibelMilliWatts);
            double returnLoss = reflected.Value - forward.Value;

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = PowerSensorCalculator._decimalPrecision;
            vup.Value = returnLoss;
            vup.Units = MeasurementUnits.Decibel;

            return vup;
        }

        /// <summary>
        /// Square root of the reflected-to-forward ratio in watts: 4 W over 100 W gives sqrt(0.04)
        /// = 0.2. Zero forward power makes the ratio infinite or NaN, and GetVSWR inherits that.
        /// </summary>
        public ValueUnitsPair GetRho()
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.Rho];
            ValueUnitsPair forward = GetForwardAverage(MeasurementUnits.Watts);
            ValueUnitsPair reflected = GetReflectedAverage(MeasurementUnits.Watts);
            double rho = System.Math.Sqrt(reflected.Value / forward.Value);

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = PowerSensorCalculator._decimalPrecision;
            vup.Value = rho;

            return vup;
        }


    }
}

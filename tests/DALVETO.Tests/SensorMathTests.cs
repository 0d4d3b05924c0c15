/*
 * Checks PowerSensorCalculator and its 5010 and 5012 subclasses with hand-made records, so no
 * device is involved. Each calculator is built on a SessionConfiguration whose offsets it applies.
 * Calculate returns the derived measurements keyed by Measurement, and GetForwardAverage and
 * GetReflectedAverage give the last calculation in the requested units. The static conversion
 * helpers are checked against fixed values.
 */
using System.Collections.Generic;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using Xunit;

namespace DALVETO.Tests
{
    /// <summary>
    /// Kept in the Sensor collection, so it never runs alongside the other sensor tests.
    /// </summary>
    [Collection("Sensor")]
    public class SensorMathTests
    {
        /// <summary>
        /// Only forward and reflected power are set; every other field keeps its default.
        /// </summary>
        private static SensorRecord Record(double forward, double reflected)
        {
            SensorRecord record = new SensorRecord();
            record.ForwardPower = forward;
            record.ReflectedPower = reflected;
            return record;
        }

        [Fact]
        public void Calculator_DerivesMatchMeasurementsFromForwardAndReflectedPower()
        {
            SessionConfiguration config = new SessionConfiguration("5010");
            PowerSensor5010Calculator calculator = new PowerSensor5010Calculator(config);

            // 100 W forward and 1 W reflected.
            Dictionary<Measurement, ValueUnitsPair> results = calculator.Calculate(Record(100, 1));

            Assert.Equal(100.0, results[Measurement.ForwardAverage].Value, 6);
            // Rho is the square root of reflected over forward: sqrt(1 / 100) = 0.1.
            Assert.Equal(0.1, results[Measurement.Rho].Value, 6);
            // VSWR = (1 + rho) / (1 - rho) = 1.1 / 0.9, about 1.222.
            Assert.Equal(1.1 / 0.9, results[Measurement.VSWR].Value, 6);
            // Return loss is 20 log10(0.1) = -20, in decibels.
            Assert.Equal(-20.0, results[Measurement.ReturnLoss].Value, 6);
            Assert.Equal(MeasurementUnits.Decibel, results[Measurement.ReturnLoss].Units);
            // Match efficiency is 100 % minus the 1 % reflected, so 99 %.
            Assert.Equal(99.0, results[Measurement.MatchEfficiency].Value, 6);
            Assert.Equal(1.0, results[Measurement.ReflectedPercentage].Value, 6);
            // 100 W is 100000 mW, and 10 log10(100000) = 50 dBm.
            Assert.Equal(50.0, calculator.GetForwardAverage(MeasurementUnits.DecibelMilliWatts).Value, 6);

            // The 5012 calculator gives the same match figures.
            results = new PowerSensor5012Calculator(config).Calculate(Record(100, 1));
            Assert.Equal(1.1 / 0.9, results[Measurement.VSWR].Value, 6);
        }

        [Fact]
        public void Calculator_AppliesOffsetsInDecibels()
        {
            SessionConfiguration config = new SessionConfiguration("5010");
            config.SetProperty(SessionPropertyName.InputOffset, "10");
            config.SetProperty(SessionPropertyName.MatchOffset, "3");
            PowerSensor5010Calculator calculator = new PowerSensor5010Calculator(config);
            // Without offsets, 1 W and 0.1 W are 30 dBm and 20 dBm.
            calculator.Calculate(Record(1, 0.1));

            // The expected values equal 30 + 10 - 3 = 37 dBm forward and 20 + 10 + 3 = 33 dBm
            // reflected.
            Assert.Equal(37.0, calculator.GetForwardAverage(MeasurementUnits.DecibelMilliWatts).Value, 6);
            Assert.Equal(33.0, calculator.GetReflectedAverage(MeasurementUnits.DecibelMilliWatts).Value, 6);
            // The watts value is the offset 37 dBm converted back.
            Assert.Equal(PowerSensorCalculator.dBm_To_Watts(37.0), calculator.GetForwardAverage(MeasurementUnits.Watts).Value, 9);
        }

        [Fact]
        public void Conversions_BetweenWattsAndDecibelMilliwatts()
        {
            // 1 W is 1000 mW and 10 log10(1000) = 30 dBm; 0 dBm is 1 mW.
            Assert.Equal(30.0, PowerSensorCalculator.Watts_To_dBm(1.0), 9);
            Assert.Equal(0.001, PowerSensorCalculator.dBm_To_Watts(0.0), 12);
            // 10 W gives 40 dBm; this comparison is exact, with no precision argument.
            Assert.Equal(40.0, PowerSensorCalculator.CoerceToDBM(10, MeasurementUnits.Watts));
            Assert.Equal(0.0025, PowerSensorCalculator.CoerceToWatts(2.5, MeasurementUnits.MilliWatts), 12);
            Assert.Equal(1500.0, PowerSensorCalculator.Coerce(1.5, MeasurementUnits.KiloWatts, MeasurementUnits.Watts), 9);
            // ToWatts parses a number with a unit suffix, here 2000 mW = 2 W.
            Assert.Equal(2.0, PowerSensorCalculator.ToWatts("2000 mW"), 9);

            // ScaleWatts picks the unit that gives a readable figure, so 0.0025 W becomes 2.5 mW;
            // NaN gives null.
            ValueUnitsPair scaled = PowerSensorCalculator.ScaleWatts(0.0025);
            Assert.Equal(MeasurementUnits.MilliWatts, scaled.Units);
            Assert.Equal(2.5, scaled.Value, 9);
            Assert.Null(PowerSensorCalculator.ScaleWatts(double.NaN));

            ValueUnitsPair vup = PowerSensorCalculator.CreateVUP("10 W");
            Assert.Equal(MeasurementUnits.Watts, vup.Units);
            // Pairs compare across units, so 900 mW is less than 10 W.
            Assert.True(PowerSensorCalculator.CreateVUP("900 mW") < vup);
            Assert.Equal("10 W", vup.ToString());
        }

        [Fact]
        public void Smoothing_AveragesTheLastReadingsOfTheWindow()
        {
            PowerSensorCalculator calculator = new PowerSensorCalculator(new SessionConfiguration("5011"));
            // A window of two readings.
            calculator.SmoothingSampleCount = 2;
            calculator.SmoothingEnabled = true;

            calculator.Calculate(Record(10, 0));
            // (10 + 20) / 2 = 15, then (20 + 30) / 2 = 25 once the 10 has left the window.
            Assert.Equal(15.0, calculator.Calculate(Record(20, 0))[Measurement.ForwardAverage].Value, 6);
            Assert.Equal(25.0, calculator.Calculate(Record(30, 0))[Measurement.ForwardAverage].Value, 6);

            calculator.SmoothingEnabled = false;
            // With smoothing off the raw 40 comes back.
            Assert.Equal(40.0, calculator.Calculate(Record(40, 0))[Measurement.ForwardAverage].Value, 6);
        }
    }
}

/*
 * Turns raw sensor records into displayable measurements and supplies static unit-conversion and
 * parsing helpers. Calculate stores each record, keeps a newest-first window for smoothing and
 * returns the forward average. Every other getter reads the record through CurrentRecord, which
 * averages the window when smoothing is on. Forward and reflected figures pass through dBm, so the
 * session's InputOffset and MatchOffset are added in decibels; both are read as text from
 * SessionConfiguration and parsed on each call. Getters reuse one ValueUnitsPair per measurement
 * from a shared holder, so a returned object changes whenever its getter runs again.
 */
using System;
using System.Collections.Generic;


using DALVETO.Sensor;
using DALVETO.Sensor.Session;

namespace DALVETO.Sensor.Math
{
    public class PowerSensorCalculator
    {
        /// <summary>
        /// Static, so setting DecimalPrecision through any instance changes the precision stamped
        /// by all calculators and by the static helpers, including the rounding in CoerceToDBM.
        /// </summary>
        protected static int _decimalPrecision = 2;
        
        /// <summary>
        /// Holds one reusable ValueUnitsPair per Measurement value. Getters overwrite and return
        /// these objects, so a caller that keeps a result sees it change on the next call of the
        /// same getter.
        /// </summary>
        protected Dictionary<Measurement, ValueUnitsPair> _calculationHolder;
        protected DALVETO.Sensor.SensorRecord _currentData;

        protected bool _relativeReadingEnabled;
        protected double _relativeReading;
        
        protected bool _smoothingEnabled;
        protected int _smoothingSampleCount;
        /// <summary>
        /// Holds the most recent record at index 0. It is trimmed to SmoothingSampleCount on each
        /// Calculate and cleared whenever SmoothingEnabled is set.
        /// </summary>
        protected List<DALVETO.Sensor.SensorRecord> _sampleWindow;
        protected SessionConfiguration _sessionConfig;

        public PowerSensorCalculator(SessionConfiguration config)
        {
            _sessionConfig = config;
            _sampleWindow = new List<DALVETO.Sensor.SensorRecord>();
            InitializeCalculationHolder();
        }

        public static int DecimalPrecision
        {
            get { return _decimalPrecision;}
            set { _decimalPrecision = value;}
        }

        public SessionConfiguration SessionConfiguration
        {
            get { return _sessionConfig; }
            set { _sessionConfig = value; }
        }

        /// <summary>
        /// With smoothing on and at least one record, a fresh averaged record is built on every
        /// access, so a getter that reads several fields recomputes the average each time. Before
        /// any record arrives, the shared SensorRecord.Empty is returned, whose power fields are
        /// zero.
        /// </summary>
        protected SensorRecord CurrentRecord
        {
            get
            {
                if (_smoothingEnabled && _sampleWindow.Count > 0)
                { 
                    return CalculateSmoothedMeasurementData();
                }
                else if(_currentData != null)
                { 
                    return _currentData;
                }
                else return SensorRecord.Empty;
            }
        }

        public bool SmoothingEnabled
        {
            get { return _smoothingEnabled; }
            // Any assignment clears the window, even one that repeats the current value, so
            // averaging restarts from the next Calculate.
            set
            {
                _smoothingEnabled = value;
                _sampleWindow.Clear();
            }
        }

        public bool RelativeReferenceEnabled
        {
            get { return _relativeReadingEnabled; }
            set { _relativeReadingEnabled = value; }
        }

        public int SmoothingSampleCount
        { 
            get { return _smoothingSampleCount; }
            set { _smoothingSampleCount = value; }
        }

        public double RelativeReference
        { 
            get { return _relativeReading;}
            set { _relativeReading = value;}
        }

        /// <summary>
        /// Adds an entry for every Measurement value, so the holder lookups in the getters find an
        /// entry for any defined measurement.
        /// </summary>
        private void InitializeCalculationHolder()
        {
            _calculationHolder = new Dictionary<Measurement, ValueUnitsPair>();
            Array measurements = Enum.GetValues(typeof(Measurement));
            foreach(Measurement m in measurements)
            { 
                _calculationHolder.Add(m, new ValueUnitsPair());
            }
        }

        /// <summary>
        /// Must run before the getters for a reading, since it sets the record they read. Only
        /// ForwardAverage goes into the returned dictionary; overrides add further entries to it.
        /// </summary>
        public virtual Dictionary<Measurement, ValueUnitsPair> Calculate(DALVETO.Sensor.SensorRecord record)
        {
            _currentData = record;
            // Inserting at the front keeps the newest record first. Trimming from the end then
            // drops the oldest, and the smoothed record takes its timestamp from the newest.
            _sampleWindow.Insert(0, record);
            // With the default SmoothingSampleCount of 0, the new record is removed again at once
            // and the window stays empty. Smoothing then has no effect and CurrentRecord falls
            // back to the latest record. A count of 3 keeps the last three records.
            if (_sampleWindow.Count > _smoothingSampleCount )
            { 
                while (_sampleWindow.Count > _smoothingSampleCount )
                { 
                    _sampleWindow.RemoveAt(_sampleWindow.Count - 1);
                }
            }
            
            Dictionary<Measurement, ValueUnitsPair> results = new Dictionary<Measurement,ValueUnitsPair>();
            results.Add(Measurement.ForwardAverage, GetForwardAverage(MeasurementUnits.Watts));
            return results;
        }
        
        /// <summary>
        /// Converts the record's forward watts to dBm, applies the offsets there, then converts
        /// back when watts are requested. For example, 10 W is 40 dBm; an InputOffset of 20 makes
        /// 60 and a MatchOffset of 0.5 makes 59.5, which is about 891.25 W. Zero power becomes
        /// negative infinity in dBm and comes back as 0 W.
        /// </summary>
        public virtual ValueUnitsPair GetForwardAverage(MeasurementUnits units)
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.ForwardAverage];
            double forwardPowerInWatts = Watts_To_dBm(CurrentRecord.ForwardPower);
            forwardPowerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            // MatchOffset is subtracted here but added to reflected power, so every
            // reflected-to-forward ratio grows by twice the offset in dB.
            forwardPowerInWatts -= ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.MatchOffset));


            // Any requested units other than Watts leave the value in dBm, while Units is set to
            // whatever was requested.
            if (units == MeasurementUnits.Watts)
            { 
                forwardPowerInWatts = dBm_To_Watts(forwardPowerInWatts);
            }

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = forwardPowerInWatts;
            vup.Units = units;
            return vup;
        }

        /// <summary>
        /// Follows the same path as the forward average, except that both offsets are added.
        /// </summary>
        public virtual ValueUnitsPair GetReflectedAverage(MeasurementUnits units)
        {
            ValueUnitsPair vup = _calculationHolder[Measurement.ReflectedAverage];
            double reflectedPowerInWatts = Watts_To_dBm(CurrentRecord.ReflectedPower);
            reflectedPowerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));
            reflectedPowerInWatts += ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.MatchOffset));

            if (units == MeasurementUnits.Watts)
            {
                reflectedPowerInWatts = dBm_To_Watts(reflectedPowerInWatts);
            }

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = reflectedPowerInWatts;
            vup.Units = units;
            return vup;
        }

        /// <summary>
        /// Null or empty text counts as 0, so an unset offset has no effect. The text is tried
        /// first as a float in the current culture, then with any number style in
        /// Constants.MATH_CULTURE. If both fail, an ArgumentException propagates out of the calling
        /// getter.
        /// </summary>
        protected double ParseConfigInput(string numberString)
        { 
            double retVal = 0.0;
            if( !string.IsNullOrEmpty(numberString) )
            { 
                if( !double.TryParse(numberString.Trim(), System.Globalization.NumberStyles.Float,
                    System.Globalization.CultureInfo.CurrentCulture, out retVal) )
                { 
                    if( !double.TryParse(numberString.Trim(), System.Globalization.NumberStyles.Any,
                        Constants.MATH_CULTURE, out retVal))
                    { 
                        throw new ArgumentException("Invalid input format");
                    }
                }
            }
            return retVal;
        }

        public ValueUnitsPair GetTemperature()
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.Temperature];
            double tempInDeg = CurrentRecord.Temperature;
           
            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = 1;
            vup.Value = tempInDeg;
            vup.Units = MeasurementUnits.Celcius;
            return vup;
        }

        /// <summary>
        /// Gives the share of forward power that is not reflected: 4 W reflected against 100 W
        /// forward gives 100 × (1 - 0.04) = 96 percent. Both offsets apply through the average
        /// getters, and zero forward power gives infinity or NaN.
        /// </summary>
        public ValueUnitsPair GetEfficiencyPercentage()
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.MatchEfficiency];
            ValueUnitsPair forwardWatts = GetForwardAverage(MeasurementUnits.Watts);
            ValueUnitsPair reflectedWatts = GetReflectedAverage(MeasurementUnits.Watts);

            double efficiencyPercentage = 100.0 * (1.00 - (reflectedWatts.Value / forwardWatts.Value));

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = efficiencyPercentage;
            vup.Units = MeasurementUnits.Percentage;

            return vup;
        }

        /// <summary>
        /// Complement of the match efficiency: the same 4 W against 100 W gives 4 percent.
        /// </summary>
        public ValueUnitsPair GetReflectedPercentage()
        { 
            ValueUnitsPair vup = _calculationHolder[Measurement.ReflectedPercentage];
            ValueUnitsPair forwardWatts = GetForwardAverage(MeasurementUnits.Watts);
            ValueUnitsPair reflectedWatts = GetReflectedAverage(MeasurementUnits.Watts);

            double reflectedPercentage = 100.0 * (reflectedWatts.Value / forwardWatts.Value);

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = reflectedPercentage;
            vup.Units = MeasurementUnits.Percentage;

            return vup;

        }
        
        /// <summary>
        /// Returns a new ValueUnitsPair rather than a holder entry, so later calls do not overwrite
        /// the result. The forward watts are divided by the session's RelativeReference text: 50 W
        /// against 200 gives 25 percent. An empty reference parses as 0, and the division then
        /// gives infinity or NaN.
        /// </summary>
        public ValueUnitsPair GetForwardRelative()
        { 
            ValueUnitsPair vup = new ValueUnitsPair();
            ValueUnitsPair forward = GetForwardAverage(MeasurementUnits.Watts);
            double relRef = ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.RelativeReference));

            double val = forward.Value / relRef * 100.0;

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = val;
            vup.Units = MeasurementUnits.Percentage;
            return vup;
        }
        
        /// <summary>
        /// Same as GetForwardRelative, but uses the reflected average in watts.
        /// </summary>
        public ValueUnitsPair GetReflectiveRelative()
        { 
            ValueUnitsPair vup = new ValueUnitsPair();
            ValueUnitsPair reflected = GetReflectedAverage(MeasurementUnits.Watts);
            double relRef = ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.RelativeReference));

            double val = reflected.Value / relRef * 100.0;

            vup.Timestamp = CurrentRecord.Timestamp;
            vup.Precision = _decimalPrecision;
            vup.Value = val;
            vup.Units = MeasurementUnits.Percentage;
            return vup;
        }

        /// <summary>
        /// Averages every numeric field over the window. It runs only when the window holds at
        /// least one record, so the divisions below never divide by zero.
        /// </summary>
        private SensorRecord CalculateSmoothedMeasurementData()
        { 
            SensorRecord data = new SensorRecord();
            foreach( SensorRecord s in _sampleWindow )
            { 
                data.ForwardAD += s.ForwardAD;
                data.ReflectedAD += s.ReflectedAD;
                data.PositivePeakAD += s.PositivePeakAD;
                data.NegativePeakAD += s.NegativePeakAD;
                data.TemperatureAD += s.TemperatureAD;

                data.Burst += s.Burst;
                data.Temperature += s.Temperature;
                data.ForwardPower += s.ForwardPower;
                data.ReflectedPower += s.ReflectedPower;
                data.PeakPower += s.PeakPower;
                data.Filter += s.Filter;
                data.CCDF += s.CCDF;
                data.Crest += s.Crest;
                data.DutyCycle += s.DutyCycle;
                data.FullScalePower += s.FullScalePower;
                data.PositivePeakPower += s.PositivePeakPower;
                data.NegativePeakPower += s.NegativePeakPower;
            }

            // The A/D fields are ints, so these divisions truncate: readings of 3 and 4 average to
            // 3, not 3.5.
            data.ForwardAD /= _sampleWindow.Count;
            data.ReflectedAD /= _sampleWindow.Count;
            data.PositivePeakAD /= _sampleWindow.Count;
            data.NegativePeakAD /= _sampleWindow.Count;
            data.TemperatureAD /= _sampleWindow.Count;

            data.Burst /= _sampleWindow.Count;
            data.Temperature /= _sampleWindow.Count;
            data.ForwardPower /= _sampleWindow.Count;
            data.ReflectedPower /= _sampleWindow.Count;
            data.PeakPower /= _sampleWindow.Count;
            data.Filter /= _sampleWindow.Count;
            data.CCDF /= _sampleWindow.Count;
            data.Crest /= _sampleWindow.Count;
            data.DutyCycle /= _sampleWindow.Count;
            data.FullScalePower /= _sampleWindow.Count;
            data.PositivePeakPower /= _sampleWindow.Count;
            data.NegativePeakPower /= _sampleWindow.Count;

            // Non-numeric fields come from index 0, the newest record, so the smoothed record
            // keeps the latest timestamp, flags and units.
            data.Timestamp = _sampleWindow[0].Timestamp;
            data.SensorType = _sampleWindow[0].SensorType;
            data.Flags = _sampleWindow[0].Flags;
            data.Measurement = _sampleWindow[0].Measurement;
            data.Units = _sampleWindow[0].Units;
            return data;
        }
        #region Helper methods
        /// <summary>
        /// Builds a pair stamped with the current shared precision; no timestamp is set.
        /// </summary>
        public static ValueUnitsPair CreateVUP(double value, MeasurementUnits units)
        { 
            ValueUnitsPair vup = new ValueUnitsPair();
            vup.Value = value;
            vup.Units = units;
            vup.Precision = _decimalPrecision;
            return vup;
        }

        /// <summary>
        /// Parses text made of a number, optionally followed by a units name. Every exception
        /// inside is swallowed, including a null string and the ArgumentException for an unreadable
        /// number. On failure the pair is returned as constructed, or with only Value set when just
        /// the units name fails.
        /// </summary>
        public static ValueUnitsPair CreateVUP(string valueUnitsString)
        { 
            ValueUnitsPair vup = new ValueUnitsPair();
            try
            { 
                // Split with no arguments splits on whitespace, and a run of spaces yields empty
                // tokens. Two spaces before the units therefore leave components[1] empty, and
                // parsing the units fails.
                string[] components = valueUnitsString.Split();
                double d = 0.0;
                if( double.TryParse(components[0].Trim(), System.Globalization.NumberStyles.Float,
                    System.Globalization.CultureInfo.CurrentCulture, out d) )
                { 
                    vup.Value = d;
                }
                else if( double.TryParse(components[0].Trim(), System.Globalization.NumberStyles.Any, Constants.MATH_CULTURE, out d) ) 
                {
                    vup.Value = d;
                }
                else
                { 
                    throw new ArgumentException("Invalid input format");
                }

                if( components.Length > 1 )
                { 

                    vup.Units = (MeasurementUnits)EnumUtils.Parse(
                        typeof(MeasurementUnits), components[1].Trim()
                    );
                }
            }
            catch
            { 
            }
            return vup;

        }

        /// <summary>
        /// Decibels relative to one watt: 2 W gives about 3.01.
        /// </summary>
        public static double Watts_To_dB(double watts)
        {
            return 10.0 * System.Math.Log10(watts);
        }

        /// <summary>
        /// Decibels relative to one milliwatt: 1 W gives 30 dBm and 1 mW gives 0. Zero gives
        /// negative infinity, and a negative input gives NaN.
        /// </summary>
        public static double Watts_To_dBm(double watts)
        {
            return 10.0 * System.Math.Log10(watts / 0.001);
        }

        /// <summary>
        /// Inverse of Watts_To_dBm: 30 dBm gives 1 W, and negative infinity gives 0.
        /// </summary>
        public static double dBm_To_Watts(double dBm)
        { 
            return 0.001 * System.Math.Pow(10.0, (dBm/10.0));
        }

        /// <summary>
        /// Parses the text exactly as CreateVUP(string) does, with the same swallowed failures,
        /// then converts through CoerceToWatts. A value of 5 with MilliWatts units gives 0.005.
        /// </summary>
        public static double ToWatts(string wattsString)
        { 
            ValueUnitsPair vup = new ValueUnitsPair();
            try
            { 
                string[] components = wattsString.Split();
                double d = 0.0;
                if( double.TryParse(components[0].Trim(), System.Globalization.NumberStyles.Float,
                    System.Globalization.CultureInfo.CurrentCulture, out d) )
                { 
                    vup.Value = d;
                }
                else if( double.TryParse(components[0].Trim(), System.Globalization.NumberStyles.Any, Constants.MATH_CULTURE, out d) ) 
                {
                    vup.Value = d;
                }
                else
                { 
                    throw new ArgumentException("Invalid input format");
                }

                if( components.Length > 1 )
                { 

                    vup.Units = (MeasurementUnits)EnumUtils.Parse(
                        typeof(MeasurementUnits), components[1].Trim()
                    );
                }
            }
            catch
            { 
            }

            return CoerceToWatts(vup.Value, vup.Units);
        }

        /// <summary>
        /// Only Watts values are rescaled, into a new pair; a pair in any other units is returned
        /// as the same object, unchanged.
        /// </summary>
        public static ValueUnitsPair Scale(ValueUnitsPair vup)
        { 
            MeasurementUnits units = vup.Units;
            switch(units)
            { 
                case MeasurementUnits.Watts:
                    return ScaleWatts(vup.Value);
            }
            return vup;
        }

        /// <summary>
        /// Picks the largest of µW, mW, W and kW whose exponent does not exceed the value's decimal
        /// order, and expresses the value in that unit. NaN or infinite input returns null, which
        /// callers must handle. The result carries no timestamp.
        /// </summary>
        public static ValueUnitsPair ScaleWatts(double value)
        { 
            if( Double.IsNaN(value) || Double.IsPositiveInfinity(System.Math.Abs(value)) )
            { 
                return null;
            }

            int[] exponents = new int[]{-6, -3, 0, 3};
            MeasurementUnits[] scaleUnits = new MeasurementUnits[]
            { 
                MeasurementUnits.MicroWatts,
                MeasurementUnits.MilliWatts,
                MeasurementUnits.Watts,
                MeasurementUnits.KiloWatts
            };
                
            ValueUnitsPair retVal = new ValueUnitsPair();
            retVal.Precision = _decimalPrecision;
            int appropriateUnitsIndex = 0;
            int decimalMove = 0;
            double pointScaled = value;

            // Counts how many places the decimal point moves to bring the magnitude to at most 1
            // for large values, or to at least 1 for small ones. For example, 2500 becomes 0.25
            // with decimalMove 4, and 0.0042 becomes 4.2 with decimalMove -3. Exactly 1 or 0 keep
            // decimalMove 0, and the sign is kept throughout.
            if (System.Math.Abs(pointScaled) > 1)
            {
                while (System.Math.Abs(pointScaled) > 1)
                {
                    pointScaled /= 10;
                    decimalMove++;
                }
            }
            else if ( System.Math.Abs(pointScaled) > 0 && System.Math.Abs(pointScaled) < 1)
            {
                while (System.Math.Abs(pointScaled) < 1)
                {
                    pointScaled *= 10;
                    decimalMove--;
                }
            }

            // Scans from kW downward and takes the first exponent at or below decimalMove: 4 picks
            // kW and -3 picks mW. Below -6 no exponent matches and index 0 (µW) stays, so 1e-9 W
            // becomes 0.001 µW.
            for(int i = exponents.Length-1; i >= 0; i--)
            { 
                if( decimalMove >= exponents[i] )
                { 
                    appropriateUnitsIndex = i;
                    break;
                }
            }
            retVal.Units = scaleUnits[appropriateUnitsIndex];
            int unitExp = exponents[appropriateUnitsIndex];

            // Rebuilds the value in the chosen unit: 0.25 × 10^(4-3) = 2.5 kW, and 4.2 × 10^0 =
            // 4.2 mW. For watts the original value is returned, so 5 W stays exactly 5 instead of
            // a rebuilt 0.5 × 10.
            if( scaleUnits[appropriateUnitsIndex] != MeasurementUnits.Watts )
            { 
                retVal.Value = pointScaled * System.Math.Pow(10, decimalMove - unitExp);
            }
            else
            { 
                retVal.Value = value;
            }
            return retVal;
        }

        /// <summary>
        /// Converts a power in any watt multiple to dBm and passes Decibel and dBm values through.
        /// For example, 5 mW is 0.005 W, or 6.9897 dBm, rounded to 6.99 at precision 2. Units not
        /// listed, such as None or Percentage, give 0.
        /// </summary>
        public static double CoerceToDBM(double value, MeasurementUnits units)
        { 
            double retVal = 0;
            switch(units)
            { 
                case MeasurementUnits.MicroWatts:
                        retVal = value * System.Math.Pow(10, -6);
                        retVal = Watts_To_dBm(retVal);
                    break;

                case MeasurementUnits.MilliWatts:
                        retVal = value * System.Math.Pow(10, -3);
                        retVal = Watts_To_dBm(retVal);
                    break;

                case MeasurementUnits.Watts:
                        retVal = value;
                        retVal = Watts_To_dBm(retVal);
                    break;

                case MeasurementUnits.KiloWatts:
                        retVal = value * System.Math.Pow(10, 3);
                        retVal = Watts_To_dBm(retVal);
                    break;

                case MeasurementUnits.Decibel:
                case MeasurementUnits.DecibelMilliWatts:
                        retVal = value;
                    break;
            }
            return System.Math.Round(retVal,_decimalPrecision);
        }

        /// <summary>
        /// Scales watt multiples to watts and treats both Decibel and dBm as dBm. Units not listed,
        /// such as Percentage, return the value unchanged. No rounding is applied, unlike in
        /// CoerceToDBM.
        /// </summary>
        public static double CoerceToWatts(double value, MeasurementUnits units)
        { 
            double retVal = value;
            switch(units)
            { 
                case MeasurementUnits.MicroWatts:
                    retVal = value * System.Math.Pow(10, -6);
                    break;

                case MeasurementUnits.MilliWatts:
                    retVal = value * System.Math.Pow(10, -3);
                    break;

                case MeasurementUnits.Watts:
                    retVal = value;
                    break;

                case MeasurementUnits.KiloWatts:
                    retVal = value * System.Math.Pow(10, 3);
                    break;

                case MeasurementUnits.Decibel:
                case MeasurementUnits.DecibelMilliWatts:
                    retVal = dBm_To_Watts(value);
                    break;
            }
            return retVal;
        }

        /// <summary>
        /// Converts via watts. For None or Percentage units or targets (no power) the original
        /// value is returned untouched, and a Decibel target yields dBm.
        /// </summary>
        public static double Coerce(double value, MeasurementUnits units, 
                                    MeasurementUnits targetUnits)
        { 
            // This test checks only the source units; a None or Percentage target is handled in
            // the switch by returning the original value.
            if (units == MeasurementUnits.None || units == MeasurementUnits.Percentage)
            {
                return value;
            }
            double retVal = CoerceToWatts(value, units);
            // After CoerceToWatts the value is in watts and is scaled to the target: 2 kW to mW is
            // 2000 W × 1000 = 2,000,000. Targets not listed leave the value in watts.
            switch(targetUnits)
            { 
                case MeasurementUnits.MicroWatts:
                        retVal *= System.Math.Pow(10, 6);
                    break;

                case MeasurementUnits.MilliWatts:
                        retVal *= System.Math.Pow(10, 3);
                    break;

                case MeasurementUnits.None:
                case MeasurementUnits.Percentage:
                        retVal = value;
                    break;

                case MeasurementUnits.Watts:
                    break;

                case MeasurementUnits.KiloWatts:
                        retVal *= System.Math.Pow(10, -3);
                    break;

                case MeasurementUnits.Decibel:
                case MeasurementUnits.DecibelMilliWatts:
                        retVal = Watts_To_dBm(retVal);
                    break;
            }
            return retVal;
        }




        #endregion 
    }

}

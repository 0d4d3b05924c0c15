/*
 * Holds a lower or upper limit for a measurement, along with its units, numeric value and an
 * enabled flag. The limit type and the enabled flag are written as XML attributes. Equality and
 * hashing use only the measurement and the limit type, so limits that differ in value, units or
 * enabled state still compare equal.
 */
namespace DALVETO.Sensor.Session
{
    public class SensorLimit
    {
        public enum SensorLimitType
        {
            [LocalizableDescription("LowerLimit.Text")] Lower,
            [LocalizableDescription("UpperLimit.Text")] Upper
        }

        private SensorLimitType _limitType;
        private Measurement _measurement;
        private MeasurementUnits _units;
        private double _value;
        private bool _enabled;

        /// <summary>
        /// The other constructors chain to this one, so every new limit starts enabled.
        /// </summary>
        public SensorLimit()
        {
            _enabled = true;
        }

        /// <summary>
        /// Sets units to MeasurementUnits.None and the value to 0.0.
        /// </summary>
        public SensorLimit(Measurement measurement, SensorLimitType limitType) : 
            this(measurement, limitType, MeasurementUnits.None, 0.0)
        {
        }

        public SensorLimit(Measurement measurement, SensorLimitType limitType, MeasurementUnits units, double value): 
            this()
        {
            _measurement = measurement;
            _limitType = limitType;
            _units = units;
            _value = value;
        }

        [System.Xml.Serialization.XmlAttribute("limitType")]
        public SensorLimitType LimitType
        {
            get { return _limitType; }
            set { _limitType = value; }
        }

        [System.Xml.Serialization.XmlAttribute("enabled")]
        public bool Enabled
        {
            get { return _enabled; }
            set { _enabled = value; }
        }

        /// <summary>
        /// This property has no XmlAttribute, so XmlSerializer writes it as a child element.
        /// </summary>
        public Measurement Measurement
        {
            get { return _measurement; }
            set { _measurement = value; }
        }

        public MeasurementUnits Units
        {
            get { return _units; }
            set { _units = value; }
        }

        public double Value
        {
            get { return _value; }
            set { _value = value; }
        }

        public override bool Equals(object rhs)
        {
            if (rhs == null)
            {
                return false;
            }

            var other = rhs as SensorLimit;

            if (other == null)
            {
                return false;
            }

            return (_measurement == other._measurement &&
                _limitType == other._limitType);
        }

        /// <summary>
        /// Uses the same rule as Equals(object), without the cast.
        /// </summary>
        public bool Equals(SensorLimit rhs)
        {
            if (rhs == null)
            {
                return false;
            }

            return (_measurement == (rhs)._measurement &&
                _limitType == (rhs)._limitType);
        }

        public override int GetHashCode()
        {
            // unchecked lets the multiplication by 397 wrap on overflow instead of throwing.
            unchecked
            {
                return (_measurement.GetHashCode() * 397) ^ _limitType.GetHashCode();
            }
        }
    }
}

/*
 * Holds which measurements a sensor supports and the limits on them, as two lists that start empty
 * and can be replaced through the setters.
 */
using System.Collections.Generic;
using DALVETO.Sensor.Session;

namespace DALVETO.Sensor
{
    public class SensorCapabilities
    {
        private List<Measurement> _measurements;
        private List<SensorLimit> _limits;

        public SensorCapabilities()
        {
            _limits = new List<SensorLimit>();
            _measurements = new List<Measurement>();
        }

        public List<Measurement> Measurements
        {
            get { return _measurements; }
            set { _measurements = value; }
        }

        public List<SensorLimit> Limits
        {
            get { return _limits; }
            set { _limits = value; }
        }

        /// <summary>
        /// Adds to whatever list Limits currently holds; after Limits is set to null this throws
        /// NullReferenceException.
        /// </summary>
        public void AddLimit(Measurement measurement, SensorLimit.SensorLimitType limitType, MeasurementUnits units, double value)
        {
            _limits.Add(new SensorLimit(measurement, limitType, units, value));
        }

        /// <summary>
        /// The copy gets its own lists, so adding or removing there leaves this object's lists
        /// alone, but the entries themselves are added as they are, not rebuilt.
        /// </summary>
        public SensorCapabilities Copy()
        {
            SensorCapabilities copy = new SensorCapabilities();
            foreach (Measurement m in _measurements)
            {
                copy.Measurements.Add(m);
            }
            foreach (SensorLimit s in _limits)
            {
                copy.Limits.Add(s);
            }
            return copy;
        }
    }
}

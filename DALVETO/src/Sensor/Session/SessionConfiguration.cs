/*
 * Holds one sensor session's settings: a name, a sensor type, a list of string properties keyed by
 * SessionPropertyName and a list of limits keyed by measurement plus limit type, with
 * XmlSerializer attributes on the public members. The set methods update an existing entry or add
 * a new one, using linear scans. They then raise SessionPropertyChanged or SensorLimitChanged
 * unless EventsEnabled has been set to false. Assigning a whole list, or calling the Raise
 * methods, replays one event per entry. Copy builds a detached duplicate, Equals compares contents
 * in any order, and ToCSV renders both lists as text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace DALVETO.Sensor.Session
{
    /// <summary>
    /// Represents a sensor configuration for sesion operation
    /// </summary>
    public class SessionConfiguration
    {
        #region Data Members
        //--------------------------------------------------------------------//
        private string _sessionName;
        private string _sensorType;

        /// <summary>
        /// SetProperty adds an entry only when no entry with that name exists. Assigning Properties
        /// directly can bring in any list, duplicates included.
        /// </summary>
        private List<SessionProperty> _properties;
        private List<SensorLimit> _limits;
        /// <summary>
        /// This flag gates only the events raised by SetProperty, SetSensorLimit and
        /// RemoveSensorLimit. The SessionName setter and the Raise methods ignore it.
        /// </summary>
        private bool _eventsEnabled;
        #endregion

        #region Events
        //-------------------------------------------------------------------//
        public delegate void SessionPropertyChangedEventHandler(SessionProperty property);
        public event SessionPropertyChangedEventHandler SessionPropertyChanged;

        public delegate void SensorLimitChangedEventHandler(SensorLimit limit);
        public event SensorLimitChangedEventHandler SensorLimitChanged;
        #endregion

        #region Constructor
        //-------------------------------------------------------------------//
        public SessionConfiguration()
        {
            // Both lists start empty, so lookups and ToCSV work on a new instance without null
            // checks.
            _properties = new List<SessionProperty>();
            _limits = new List<SensorLimit>();
            _eventsEnabled = true;
        }

        public SessionConfiguration(string sensorType) : this()
        {
            _sensorType = sensorType;
        }
        #endregion

        #region Properties
        //---------------------------------------------------------------------//
        [XmlAttribute("sessionName")]
        public string SessionName
        {
            get
            {
                return _sessionName;
            }
            // The name lives in its own field, not in _properties. Listeners still receive it as a
            // SessionProperty tagged SessionPropertyName.SessionName, and this fires whenever a
            // handler is attached.
            set
            {
                _sessionName = value;

                if (SessionPropertyChanged != null)
                {
                    SessionProperty prop = new SessionProperty(SessionPropertyName.SessionName, _sessionName);
                    SessionPropertyChanged(prop);
                }
            }
        }

        [XmlAttribute("sensorType")]
        public string SensorType
        {
            get { return _sensorType; }
            set { _sensorType = value; }
        }

        public List<SessionProperty> Properties
        {
            get { return _properties; }
            // Replacing the list notifies listeners of every entry in the new list, one event
            // each, in list order.
            set
            {
                _properties = value;
                RaisePropertyEvents();
            }
        }

        public List<SensorLimit> Limits
        {
            get { return _limits; }
            set
            {
                _limits = value;
                RaiseLimitEvents();
            }
        }

        /// <summary>
        /// This is write-only. It lets a caller make many SetProperty or SetSensorLimit calls
        /// without notifying listeners, then turn events back on.
        /// </summary>
        [XmlIgnore]
        public bool EventsEnabled
        {
            set { _eventsEnabled = value; }
        }
        #endregion

        #region Public Methods
        //--------------------------------------------------------------//
        public void SetProperty(SessionPropertyName name, string value)
        {
            SessionProperty property = new SessionProperty(name, value);

            SessionProperty prev = GetProperty(name);
            if (prev == null)
            {
                _properties.Add(property);
            }
            else
            {
                // The stored entry is updated in place, so references already held to it see the
                // new value. The event below carries the freshly built object, not the stored one.
                prev.Value = value;
            }

            if (SessionPropertyChanged != null && _eventsEnabled)
            {
                SessionPropertyChanged(property);
            }
        }

        /// <summary>
        /// The enum is stored by its ToString() text, normally the member name, so GetPropertyValue
        /// returns that name.
        /// </summary>
        public void SetProperty(SessionPropertyName name, Enum enumType)
        {
            SetProperty(name, enumType.ToString());
        }

        public string GetPropertyValue(SessionPropertyName name)
        {
            SessionProperty prop = GetProperty(name);
            if (prop != null)
            {
                return prop.Value;
            }
            // A missing property reads as an empty string rather than null, so callers cannot tell
            // an absent entry from an empty value.
            return String.Empty;
        }

        private SessionProperty GetProperty(SessionPropertyName name)
        {
            foreach (SessionProperty property in _properties)
            {
                if (property.Name == name)
                {
                    return property;
                }
            }
            return null;
        }

        /// <summary>
        /// A new SensorLimit built from the two keys acts as the probe for List.Remove, so what
        /// gets removed depends on how SensorLimit defines Equals. The event is raised whether or
        /// not an entry was found.
        /// </summary>
        public void RemoveSensorLimit(Measurement measurement, SensorLimit.SensorLimitType limitType)
        {
            SensorLimit limit = new SensorLimit(measurement, limitType);

            _limits.Remove(limit);

            if (SensorLimitChanged != null && _eventsEnabled)
            {
                SensorLimitChanged(limit);
            }
        }

        /// <summary>
        /// Limits set through this overload are always stored as enabled.
        /// </summary>
        public void SetSensorLimit(Measurement measurement, SensorLimit.SensorLimitType limitType, MeasurementUnits units, double value)
        {
            SetSensorLimit(measurement, limitType, units, value, true);
        }

        public void SetSensorLimit(Measurement measurement, SensorLimit.SensorLimitType limitType, MeasurementUnits units, double value, bool enabled)
        {
            SensorLimit limit = new SensorLimit(measurement, limitType, units, value);
            limit.Enabled = enabled;

            // Measurement plus limit type is the key. A second call with the same pair overwrites
            // units, value and enabled on the existing entry instead of adding one.
            SensorLimit sl = GetSensorLimit(measurement, limitType);
            if (sl == null)
            {
                _limits.Add(limit);
            }
            else
            {
                sl.Enabled = enabled;
                sl.Value = value;
                sl.Units = units;
            }

            if (SensorLimitChanged != null && _eventsEnabled)
            {
                SensorLimitChanged(limit);
            }
        }

        public SensorLimit GetSensorLimit(Measurement measurement, SensorLimit.SensorLimitType limitType)
        {
            foreach (SensorLimit limit in _limits)
            {
                if (limit.Measurement == measurement && limit.LimitType == limitType)
                {
                    return limit;
                }
            }
            return null;
        }

        /// <summary>
        /// A limit that has never been set counts as disabled, the same as one explicitly disabled.
        /// </summary>
        public bool SensorLimitEnabled(Measurement measurement, SensorLimit.SensorLimitType limitType)
        {
            foreach (SensorLimit limit in _limits)
            {
                if (limit.Measurement == measurement && limit.LimitType == limitType)
                {
                    return limit.Enabled;
                }
            }
            return false;
        }

        /// <summary>
        /// Each entry is rebuilt through SetProperty and SetSensorLimit, so the copy holds new
        /// objects. No event handlers are carried over, and the copy starts with events enabled.
        /// </summary>
        public SessionConfiguration Copy()
        {
            SessionConfiguration sc = new SessionConfiguration();

            sc._sensorType = _sensorType;
            sc._sessionName = _sessionName;

            foreach (SessionProperty prop in _properties)
            {
                sc.SetProperty(prop.Name, prop.Value);
            }

            foreach (SensorLimit limit in _limits)
            {
                sc.SetSensorLimit(limit.Measurement, limit.LimitType, limit.Units, limit.Value, limit.Enabled);
            }

            return sc;
        }

        /// <summary>
        /// Re-Raise Property and Limit events
        /// </summary>
        public void RaisePropertyEvents()
        {
            // This fires once per stored property to every handler, whatever EventsEnabled holds.
            // It lets a newly attached listener catch up with the current state.
            for (int i = 0; i < _properties.Count; i++)
            {
                if (SessionPropertyChanged != null)
                {
                    SessionPropertyChanged(_properties[i]);
                }
            }
        }

        public void RaiseLimitEvents()
        {
            for (int i = 0; i < _limits.Count; i++)
            {
                if (SensorLimitChanged != null)
                {
                    SensorLimitChanged(_limits[i]);
                }
            }
        }

        /// <summary>
        /// Detaches every subscriber at once, so later changes notify no one until handlers are
        /// added again.
        /// </summary>
        public void RemoveHandlers()
        {
            SessionPropertyChanged = null;
            SensorLimitChanged = null;
        }

        /// <summary>
        /// The output has a localized properties header, one row per property, a blank line, then a
        /// localized limits header and one row per limit. Every field is wrapped in double quotes
        /// and every row ends in CRLF.
        /// </summary>
        public string ToCSV()
        {
            StringBuilder sb = new StringBuilder();

            sb.AppendFormat("\"{0}\"\r\n", ResourceManager.GetString("Properties.Text")); // Properties header

            foreach (SessionProperty property in _properties)
            {
                // A value such as "A|B" is written as "A, B", using each name's long description.
                sb.AppendFormat("\"{0}\",\"{1}\"\r\n",
                    EnumUtils.GetLongDescription(property.Name), property.Value.Replace("|", ", "));
            }

            sb.AppendLine();
            sb.AppendFormat("\"{0}\"\r\n", ResourceManager.GetString("Limits.Text")); // Limits header
            foreach (SensorLimit limit in _limits)
            {
                // Each limit row holds four fields: measurement, limit type, numeric value and
                // units.
                sb.AppendFormat("\"{0}\",\"{1}\",\"{2}\",\"{3}\"\r\n", 
                    EnumUtils.GetLongDescription(limit.Measurement),
                    EnumUtils.GetLongDescription(limit.LimitType),
                    limit.Value,
                    EnumUtils.GetLongDescription(limit.Units));
            }
            return sb.ToString();
        }
        #endregion

        #region IEquatable Stuff
        //--------------------------------------------------------------//
        public override bool Equals(Object obj)
        {
            if (obj == null)
            {
                return false;
            }

            // An object of another type gives false through the as-cast rather than an exception.
            SessionConfiguration rhs = obj as SessionConfiguration;
            if (rhs == null)
            {
                return false;
            }

            return CompareConfigurations(this, rhs);
        }
        public bool Equals(SessionConfiguration rhs)
        {
            if (rhs == null)
            {
                return false;
            }

            return CompareConfigurations(this, rhs);
        }
        /// <summary>
        /// With 3 properties and 2 limits the hash is 3 ^ (2 &lt;&lt; 16) = 131075. It uses only
        /// the counts that CompareConfigurations checks first.
        /// </summary>
        public override int GetHashCode()
        {
            // Equal configurations hold as many properties and limits, in any order.
            return Properties.Count ^ (Limits.Count << 16);
        }

        /// <summary>
        /// Equality ignores order and relies on the Equals of SessionProperty and SensorLimit
        /// through List.Contains. Name and sensor type are not compared.
        /// </summary>
        private static bool CompareConfigurations(SessionConfiguration lhs, SessionConfiguration rhs)
        {
            if (lhs.Properties.Count != rhs.Properties.Count)
            {
                return false;
            }
            if (lhs.Limits.Count != rhs.Limits.Count)
            {
                return false;
            }

            // The counts must match and each list must contain every element of the other.
            // Duplicates are not counted, so [A,A,B] and [A,B,B] pass both checks.
            for (int i = 0; i < lhs.Properties.Count; i++)
            {
                if (!rhs.Properties.Contains(lhs.Properties[i]))
                {
                    return false;
                }
            }

            for (int i = 0; i < rhs.Properties.Count; i++)
            {
                if (!lhs.Properties.Contains(rhs.Properties[i]))
                {
                    return false;
                }
            }

            for (int i = 0; i < lhs.Limits.Count; i++)
            {
                if (!rhs.Limits.Contains(lhs.Limits[i]))
                {
                    return false;
                }
            }

            for (int i = 0; i < rhs.Limits.Count; i++)
            {
                if (!lhs.Limits.Contains(rhs.Limits[i]))
                {
                    return false;
                }
            }

            return true;
        }
        #endregion
    }
}

/*
 * Name/value pair for a session setting, which XmlSerializer writes as the name and value
 * attributes of its element. Two properties are equal when both fields match.
 */
using System;
using System.Xml.Serialization;

namespace DALVETO.Sensor.Session
{
    public class SessionProperty
    {
        private SessionPropertyName _name;
        private String _value;

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to create instances while
        /// reading.
        /// </summary>
        public SessionProperty()
        {
        }
        public SessionProperty(SessionPropertyName name, String value)
        {
            _name = name;
            _value = value;
        }

        [XmlAttribute("name")]
        public SessionPropertyName Name
        {
            get { return _name; }
            set { _name = value; }
        }

        [XmlAttribute("value")]
        public String Value
        {
            get { return _value; }
            set { _value = value; }
        }



        /// <summary>
        /// The as-cast makes any non-SessionProperty argument unequal rather than throwing. Values
        /// compare with ordinal string ==, so case differences count and two null values match.
        /// </summary>
        public override bool Equals(object rhs)
        {
            if (rhs == null)
                return false;

            SessionProperty property = rhs as SessionProperty;
            if (property == null)
                return false;

            return (_name == property._name &&
                _value == property._value);
        }
        public bool Equals(SessionProperty rhs)
        {
            if (rhs == null)
                return false;

            return (_name == rhs._name &&
                _value == rhs._value);
        }
        /// <summary>
        /// The hash comes from name and value, so equal properties hash alike and
        /// hash-based collections will match them.
        /// </summary>
        public override int GetHashCode()
        {
            return _name.GetHashCode() ^ ((_value == null) ? 0 : _value.GetHashCode());
        }
    }

}

/*
 * UI support types: a string lookup over the assembly's resources, an enum wrapper that displays
 * its long description, and tables that tie measurement and session-setting names to grid
 * positions and display controls. DetailsTable keys each Detail by enum name, optionally joined
 * with units, and GetControl tries the unit-specific key before the plain one. DetailViewTable
 * maps a primary measurement to two sub-items and falls back to a shared pair of Measurement.None
 * when none is registered.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Reflection;
using System.Globalization;
using System.Resources;
using DALVETO.Sensor;
using DALVETO.Sensor.Session;
using NationalInstruments.UI;
using DALVETO.UI.CustomControls;

namespace DALVETO.UI
{
    public class ResourceManager
    {
        /// <summary>
        /// Reads from the DALVETO.UI.Resources table in this assembly.
        /// </summary>
        private static System.Resources.ResourceManager manager = new System.Resources.ResourceManager("DALVETO.UI.Resources", Assembly.GetExecutingAssembly());

        public static string GetString(string key)
        {
            // Uses the current UI culture's set, loading it if needed and falling back to parent
            // cultures. The key match ignores case, and when that finds nothing the manager's own
            // lookup is tried.
            ResourceSet set = manager.GetResourceSet(CultureInfo.CurrentUICulture, true, true);
            string value = set.GetString(key, true) ?? manager.GetString(key, CultureInfo.CurrentUICulture);
            // A missing or empty resource is treated as an error, not returned as an empty string.
            if (string.IsNullOrEmpty(value))
            {
                throw new ArgumentException("Resource does not exist: " + key);
            }
            else
            {
                // The token <newline> in a resource becomes a CRLF line break.
                value = value.Replace("<newline>", "\r\n");
                return (value);
            }
        }
    }

    public class EnumWrapper
    {
        Enum _enum;
        public EnumWrapper(Enum e)
        {
            _enum = e;
        }

        public Enum Value
        {
            get
            {
                return _enum;
            }
        }
        /// <summary>
        /// Anything that shows the wrapper through ToString, such as a WinForms list, shows the
        /// long description instead of the enum name.
        /// </summary>
        public override string ToString()
        {
            return EnumUtils.GetLongDescription(_enum);
        }
    }

    public class Detail
    {
        string _name;
        string _label;
        IValueUnitsControl _UIControl;
        int _row;
        int _column;

        public Detail(string name, string label, int row, int column)
        {
            _name = name;
            _label = label;
            _row = row;
            _column = column;
        }

        public string Name
        {
            get { return _name; }
        }

        public string Label
        {
            get { return _label; }
        }

        public IValueUnitsControl Control
        {
            // With no control set, each read returns a new ValueUnitsLabel that is not stored, so
            // two reads give different instances and changes made to one are lost.
            get 
            { 
                if(_UIControl == null)
                    return new DALVETO.UI.CustomControls.ValueUnitsLabel();
                return _UIControl; 
            }
            set { _UIControl = value; }
        }


        public int Row
        {
            get { return _row; }
        }

        public int Column
        {
            get { return _column; }
        }

        public override bool Equals(object obj)
        {
            // Equality compares names only; a non-Detail argument throws on the cast.
            if (obj == null)
                return false;
            Detail lhs = (Detail)obj;
            
            return ( lhs._name.Equals(_name) );
        }

        public override int GetHashCode()
        {
            return _name.GetHashCode();
        }

        /// <summary>
        /// ReferenceEquals avoids recursing into this operator; two nulls are equal, and a null
        /// never equals a Detail.
        /// </summary>
        public static bool operator ==(Detail lhs, Detail rhs)
        {
            if (ReferenceEquals(lhs, null))
                return ReferenceEquals(rhs, null);
            return lhs.Equals(rhs);
        }

        public static bool operator !=(Detail lhs, Detail rhs)
        {
            return !(lhs == rhs);
        }
    }

    public class DetailsTable : Dictionary<string, Detail>
    {
        public DetailsTable()
        {
        }

        /// <summary>
        /// Dictionary.Add throws ArgumentException on a repeated name, so each key can be added
        /// only once.
        /// </summary>
        private void Add(string name, string label, int row, int col)
        {
            base.Add(name, new Detail(name, label, row, col));
        }

        public void Add(Measurement detail, MeasurementUnits units, int row, int col)
        {
            // The key joins name and units, so Peak with Watts gives "Peak_Watts" and one
            // measurement can appear once per unit.
            Add( detail.ToString() + "_" + units , EnumUtils.GetDescription(detail), row, col);
        }

        public void Add(Measurement detail, int row, int col)
        {
            Add(detail.ToString(), EnumUtils.GetDescription(detail), row, col);
        }

        public void Add(SessionPropertyName detail, int row, int col)
        {
            Add(detail.ToString(), EnumUtils.GetDescription(detail), row, col);
        }

        public void Add(Measurement detail)
        {
            // Row and column -1 mark a detail without a grid position.
            Add(detail.ToString(), EnumUtils.GetDescription(detail), -1, -1);
        }

        private IValueUnitsControl GetControl(string name)
        {
            if (ContainsKey(name))
            {
                // Never null for a present key, since Detail.Control supplies a default label.
                return this[name].Control;
            }
            return null;
        }

        /// <summary>
        /// Tries the unit-specific key first: Peak and Watts looks up "Peak_Watts", then "Peak".
        /// The result is null only when neither key exists.
        /// </summary>
        public IValueUnitsControl GetControl(Enum detail, Enum units)
        {
            IValueUnitsControl control = GetControl( detail +"_"+ units );
            if (control == null)
            {
                control = GetControl(detail.ToString());
            }
            return control;
        }

        public IValueUnitsControl GetControl(Enum detail)
        {
            return GetControl(detail.ToString());
        }

        /// <summary>
        /// Two tables are equal whenever their counts match, whatever they hold, and GetHashCode
        /// returns the count to agree with that. The cast throws for a non-DetailsTable argument.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;
            DetailsTable rhs = (DetailsTable)obj;
            if(Count != rhs.Count)
                return false;
            return true;
        }

        public override int GetHashCode()
        {
            return Count;
        }

        public static bool operator ==(DetailsTable lhs, DetailsTable rhs)
        {
            if (ReferenceEquals(lhs, null))
                return ReferenceEquals(rhs, null);
            return lhs.Equals(rhs);
        }

        public static bool operator !=(DetailsTable lhs, DetailsTable rhs)
        {
            return !(lhs == rhs);
        }
    }

    public class DetailViewTable : Dictionary<Enum, Enum[]>
    {
        /// <summary>
        /// One shared array is returned for every missing key, so writing into a returned view
        /// changes it for all later misses.
        /// </summary>
        private static Enum[] EmptyView = new Enum[] { Measurement.None, Measurement.None };

        public DetailViewTable()
        {
        }

        public void AddView(Measurement primary, Measurement sub1, Measurement sub2)
        {
            AddViewHelper(primary, sub1, sub2);
        }
        public void AddView(Measurement primary, Measurement sub1, SessionPropertyName sub2)
        {
            AddViewHelper(primary, sub1, sub2);
        }

        private void AddViewHelper(Enum primary, Enum sub1, Enum sub2)
        {
            // Each primary can be added once; a repeat throws ArgumentException.
            Add(primary, new Enum[2] { sub1, sub2 } );
        }

        /// <summary>
        /// This indexer applies only when the argument's static type is Measurement. An Enum-typed
        /// lookup uses the base Dictionary indexer, which throws KeyNotFoundException for a missing
        /// key.
        /// </summary>
        public Enum[] this[Measurement detail]
        {
            get 
            {
                if (ContainsKey(detail))
                {
                    return base[detail];
                }
                return EmptyView;
            }
        }
    }
}

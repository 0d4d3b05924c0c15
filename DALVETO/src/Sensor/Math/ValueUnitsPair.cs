namespace DALVETO.Sensor.Math
{
	using System;

	/// <summary>
	/// One power reading. Equality uses only units and value, while ordering converts both sides to
	/// watts first.
	/// </summary>
	public class ValueUnitsPair
	{
		public ValueUnitsPair()
		{
			_units = MeasurementUnits.None;
		}

		/// <summary>
		/// The value of the measurement in the toggled Units
		/// </summary>
		public double Value
		{
			get { return _value; }
			set { _value = value; }
		}

		/// <summary>
		/// DateTimeTicks fom when the measurement was taken
		/// </summary>
		public long Timestamp
		{
			get { return _timestamp; }
			set { _timestamp = value; }
		}

		/// <summary>
		/// The units of the measurement
		/// </summary>
		public MeasurementUnits Units
		{
			get { return _units; }
			set { _units = value; }
		}

		public int Precision
		{
			get { return _precision; }
			set { _precision = value; }
		}

		/// <summary>
		/// Timestamp and Precision are ignored, and a NaN value never equals another.
		/// </summary>
		public override bool Equals(object obj)
		{
			// If parameter is null return false.
			if( obj == null )
			{
				return false;
			}

			// If parameter cannot be cast to ValueUnitsPair return false.
			ValueUnitsPair rhs = obj as ValueUnitsPair;
			// Cast to object so the null check does not call the overloaded == operator.
			if((object)rhs == null)
			{
				return false;
			}

			// Return true if the fields match:
			return( _units == rhs._units ) && ( _value == rhs._value );
		}

		public bool Equals(ValueUnitsPair rhs)
		{
			// If parameter is null return false:
			if( (object)rhs == null )
			{
				return false;
			}

			// Return true if the fields match:
			return( _units == rhs._units ) && ( _value == rhs._value );
		}

		public override string ToString()
		{
			string str = "";

			if( double.IsNaN( _value ) )
			{
				str += ResourceManager.GetString( "NaN.Text" );
			}
			else if( double.IsInfinity( _value ) )
			{
				str += "-" + ResourceManager.GetString( "Infinity.Text" );
			}
			else
			{
				// At most five significant digits, so 123.456789 prints as "123.46".
				str += _value.ToString("G5");
			}

			return str + " " + EnumUtils.GetDescription( _units );
		}

		public override int GetHashCode()
		{
			// Positive and negative zero compare equal, so both hash the same.
			double value = ( _value == 0.0 ) ? 0.0 : _value;
			return _units.GetHashCode() ^ value.GetHashCode();
		}

		/// <summary>
		/// Both operands must be non-null, since they are dereferenced without a check.
		/// </summary>
		public static bool operator <( ValueUnitsPair lhs, ValueUnitsPair rhs )
		{
			double lhsWatts = PowerSensorCalculator.CoerceToWatts( lhs.Value, lhs.Units );
			double rhsWatts = PowerSensorCalculator.CoerceToWatts( rhs.Value, rhs.Units );

			return lhsWatts < rhsWatts;
		}

		public static bool operator >( ValueUnitsPair lhs, ValueUnitsPair rhs )
		{
			double lhsWatts = PowerSensorCalculator.CoerceToWatts( lhs.Value, lhs.Units );
			double rhsWatts = PowerSensorCalculator.CoerceToWatts( rhs.Value, rhs.Units );

			return lhsWatts > rhsWatts;
		}

		public static bool operator >=( ValueUnitsPair lhs, ValueUnitsPair rhs )
		{
			// Holds when lhs has more watts, or when units and value match exactly. Equal watts in
			// different units do not count.
			return lhs > rhs || lhs == rhs;
		}

		public static bool operator <=( ValueUnitsPair lhs, ValueUnitsPair rhs )
		{
			// Same rule as >=, with fewer watts.
			return lhs < rhs || lhs == rhs;
		}

		public static bool operator ==( ValueUnitsPair lhs, ValueUnitsPair rhs )
		{
			// If both are null:
			if( object.ReferenceEquals( lhs, rhs ) )
			{
				return true;
			}

			// If only one is null:
			if((object)lhs == null || (object)rhs == null)
			{
				return false;
			}

			// Return true if the fields match:
			return ( lhs._units == rhs._units ) && ( lhs._value == rhs._value );
		}

		public static bool operator !=( ValueUnitsPair lhs, ValueUnitsPair rhs )
		{
			return !( lhs == rhs );
		}

		private double _value;

		private MeasurementUnits _units;
		
		private int _precision;

		private long _timestamp;
	}
}

using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using NationalInstruments.UI;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using DALVETO.UI.Forms;

namespace DALVETO.UI.CustomControls
{
	/// <summary>
	/// Base of the digital, analog and chart views of a power sensor.
	/// </summary>
	public class DisplayPanel : UserControl
	{
		/// <summary>
		/// Primary measurement to its two secondary details, shared by every panel.
		/// </summary>
		protected static DetailViewTable _detailViewTable = new DetailViewTable();

		protected MeasurementUnits _units;
		protected Measurement _primaryMeasurement;
		protected Measurement _matchMeasurement;
		protected ToolTip _toolTip;
		protected bool _showDetails;
		protected bool _maxHoldEnabled;
		/// <summary>
		/// NaN means the hold is reset, so the next reading is taken.
		/// </summary>
		protected double _maxHoldPreviousValue;
		private ValueUnitsPair _meterReading = new ValueUnitsPair();
		protected bool _autoScale;
		protected double _meterMinimum;
		protected double _meterMaximum;
		/// <summary>
		/// Measurement or property to the control showing it; a missing key gives null. A control
		/// shows one detail: mapping a detail to it drops the detail it showed before.
		/// </summary>
		protected Hashtable _detailControls;

		private class DetailControlTable : Hashtable
		{
			public override object this[object key]
			{
				set
				{
					foreach (object shown in new ArrayList(Keys))
						if (base[shown] == value)
							Remove(shown);
					base[key] = value;
				}
			}
		}

		protected FormatString _wattsMeterFormat;
		protected FormatString _dBmMeterFormat;
		protected FormatString _dBMeterFormat;
		protected FormatString _basicMeterFormat;

		public DisplayPanel()
		{
			_toolTip = new ToolTip();
			_detailControls = new DetailControlTable();
			_maxHoldPreviousValue = double.NaN;
			_units = MeasurementUnits.Watts;
			_primaryMeasurement = Measurement.ForwardAverage;
			_matchMeasurement = Measurement.VSWR;

			_wattsMeterFormat = new WattsFormatString();
			_dBmMeterFormat = new DBMFormatString();
			_dBMeterFormat = new DBFormatString();
			_basicMeterFormat = new FormatString();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				_toolTip.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The measurement on the meter: the match measurement when Match is primary.
		/// </summary>
		[Browsable(false)]
		public Measurement CurrentMeasurement
		{
			get { return _primaryMeasurement == Measurement.Match ? _matchMeasurement : _primaryMeasurement; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public DetailViewTable ViewTable
		{
			get { return _detailViewTable; }
			set { _detailViewTable = value; }
		}

		/// <summary>
		/// Switching max hold on or off starts a new hold.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool MaxHoldEnabled
		{
			get { return _maxHoldEnabled; }
			set
			{
				_maxHoldEnabled = value;
				ResetMaxHold();
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual MeasurementUnits Units
		{
			get { return _units; }
			set { _units = value; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual bool ShowDetails
		{
			get { return _showDetails; }
			set { _showDetails = value; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual bool SecondaryDetailsVisible { get; set; }

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual bool AutoScale
		{
			get { return _autoScale; }
			set { _autoScale = value; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual Measurement MatchMeasurement
		{
			get { return _matchMeasurement; }
			set { _matchMeasurement = value; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual Measurement PrimaryMeasurement
		{
			get { return _primaryMeasurement; }
			set { _primaryMeasurement = value; }
		}

		/// <summary>
		/// Lets the panel take values that depend on the session properties.
		/// </summary>
		public virtual void ApplyConfiguration(SessionConfiguration config)
		{
		}

		/// <summary>
		/// Starts a display cycle; the details follow through UpdateDetail.
		/// </summary>
		public virtual void UpdateDisplay()
		{
			Invalidate();
		}

		public virtual void UpdateDetail(Measurement detail, MeasurementUnits units, ValueUnitsPair vup)
		{
			IValueUnitsControl control = _detailControls[detail] as IValueUnitsControl;
			if (control != null && (units == MeasurementUnits.None || units == _units))
			{
				control.ValueUnitsPair = vup;
			}
		}

		/// <summary>
		/// A reading without units: it goes to the controls whatever the display units.
		/// </summary>
		public virtual void UpdateDetail(Measurement detail, ValueUnitsPair vup)
		{
			UpdateDetail(detail, MeasurementUnits.None, vup);
		}

		/// <summary>
		/// Shows a session property in the secondary display that the view table gives it.
		/// </summary>
		public virtual void UpdateDetail(SessionPropertyName detail, string value)
		{
			Control control = _detailControls[detail] as Control;
			if (control != null)
			{
				control.Text = value;
			}
		}

		/// <summary>
		/// Keeps the fixed scale; auto scaling also stays within it.
		/// </summary>
		public virtual void SetMeterScale(double min, double max)
		{
			_meterMinimum = min;
			_meterMaximum = max;
		}

		public virtual void UpdateLimit(SensorLimit limit)
		{
		}

		public virtual void ResetMaxHold()
		{
			_maxHoldPreviousValue = double.NaN;
		}

		public virtual void ResetMaxHold(Measurement targetMeasurement)
		{
			if (targetMeasurement == CurrentMeasurement)
			{
				ResetMaxHold();
			}
		}

		public virtual void UpdateLayout()
		{
		}

		/// <summary>
		/// With the relative reference on, a forward or reflected reading shows against the
		/// reference, as the window's calculator gives it (a percentage of it).
		/// </summary>
		protected ValueUnitsPair RelativeToReference(Measurement detail, ValueUnitsPair vup)
		{
			PowerSensorCalculator calculator = (ParentForm as frmPowerSensor).Calculator;
			if (vup == null || !calculator.RelativeReferenceEnabled)
			{
				return vup;
			}
			// The calculator hands out one pair per measurement and rewrites it in watts for the
			// relative value, so the caller's reading is put back as it was.
			double value = vup.Value;
			MeasurementUnits units = vup.Units;
			ValueUnitsPair relative = vup;
			if (detail == Measurement.ForwardAverage)
			{
				relative = calculator.GetForwardRelative();
			}
			if (detail == Measurement.ReflectedAverage)
			{
				relative = calculator.GetReflectiveRelative();
			}
			vup.Value = value;
			vup.Units = units;
			return relative;
		}

		/// <summary>
		/// The reading the meter and the limit LEDs take, in the display units (under max hold, the
		/// held one), while the label may show it against the relative reference. A copy is kept,
		/// as the label keeps one.
		/// </summary>
		protected ValueUnitsPair MeterReading
		{
			get { return _meterReading; }
			set { _meterReading = (value == null) ? null : PowerSensorCalculator.CreateVUP(value.Value, value.Units); }
		}

		protected virtual void AutoScaleMeter()
		{
		}
	}
}

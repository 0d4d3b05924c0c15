/*
 * Shows one measurement on a needle meter, with a caption and a value label, two secondary
 * readings in a 2x2 grid below, and two LEDs for limit violations. The PrimaryMeasurement and
 * MatchMeasurement setters fill _detailControls from the base class's _detailViewTable, and
 * UpdateDetail uses that map to send each reading either to the meter or to a secondary label. A
 * reading bound for the meter passes through max hold, optional autoscaling and clamping. Limits
 * draw red bands on the meter through UpdateLimit and light the LEDs through ProcessLimitWarnings.
 * The label format, range and limit bands are redrawn whenever the units, the measurement or the
 * scale change.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using DALVETO.UI.Forms;
using NationalInstruments.UI;
using NationalInstruments.UI.WindowsForms;

namespace DALVETO.UI.CustomControls
{
	/// <summary>
	/// Shows the primary measurement of a DALVETO device on an analog meter.
	/// </summary>
	public class AnalogDisplayPanel : DisplayPanel
	{
		private IContainer components;
		private Label lblPrimaryValueDesc;
		private ValueUnitsLabel lblPrimaryValue;
		private Meter _meter;
		private TableLayoutPanel pnlSummarySecondary;
		private Label lblSecondaryValue1Desc;
		private ValueUnitsLabel lblSecondaryValue1;
		private Label lblSecondaryValue2Desc;
		private ValueUnitsLabel lblSecondaryValue2;
		private Panel pnlLimitLEDs;
		private Led _lowerLimitLED;
		private Led _upperLimitLED;
		/// <summary>
		/// Both timers are created in components, so Dispose releases them; each tick switches its
		/// LED off.
		/// </summary>
		private Timer LowerLimitTimer;
		private Timer UpperLimitTimer;

		/// <summary>
		/// Red bands added to the meter's RangeFills in the constructor, hidden until UpdateLimit
		/// shows a limit for the measurement on the meter.
		/// </summary>
		private ScaleRangeFill _lowerLimitFill;
		private ScaleRangeFill _upperLimitFill;
		/// <summary>
		/// The limits last drawn for the meter's measurement, or null; they are kept so
		/// AutoScaleMeter and SetMeterScale can redraw the bands against a new range.
		/// </summary>
		private SensorLimit _currentLowerLimit;
		private SensorLimit _currentUpperLimit;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// _meter is added to Controls first, so WinForms docks it last and it fills the space left
		/// by the top caption and the two bottom rows; the LED panel is not docked, sits at the top
		/// left and is brought to the front over the meter.
		/// </summary>
		private void InitializeComponent()
		{
			components = new Container();
			Font captionFont = new Font("Microsoft Sans Serif", 12f, FontStyle.Bold);
			Font valueFont = new Font("Microsoft Sans Serif", 20f, FontStyle.Bold);

			lblPrimaryValueDesc = new Label();
			lblPrimaryValueDesc.Dock = DockStyle.Top;
			lblPrimaryValueDesc.Height = 28;
			lblPrimaryValueDesc.Font = captionFont;
			lblPrimaryValueDesc.TextAlign = ContentAlignment.MiddleCenter;
			lblPrimaryValueDesc.BackColor = Color.Transparent;

			lblPrimaryValue = new ValueUnitsLabel();
			lblPrimaryValue.Dock = DockStyle.Bottom;
			lblPrimaryValue.Height = 40;
			lblPrimaryValue.Font = valueFont;
			lblPrimaryValue.TextAlign = ContentAlignment.MiddleCenter;

			_meter = new Meter();
			_meter.Dock = DockStyle.Fill;
			_meter.PointerColor = Color.Red;

			lblSecondaryValue1Desc = NewCaption();
			lblSecondaryValue2Desc = NewCaption();
			lblSecondaryValue1 = NewValue();
			lblSecondaryValue2 = NewValue();
			pnlSummarySecondary = new TableLayoutPanel();
			pnlSummarySecondary.Dock = DockStyle.Bottom;
			pnlSummarySecondary.Height = 50;
			pnlSummarySecondary.ColumnCount = 2;
			pnlSummarySecondary.RowCount = 2;
			pnlSummarySecondary.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50f));
			pnlSummarySecondary.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50f));
			pnlSummarySecondary.RowStyles.Add(new RowStyle(SizeType.Percent, 50f));
			pnlSummarySecondary.RowStyles.Add(new RowStyle(SizeType.Percent, 50f));
			pnlSummarySecondary.Controls.Add(lblSecondaryValue1Desc, 0, 0);
			pnlSummarySecondary.Controls.Add(lblSecondaryValue1, 0, 1);
			pnlSummarySecondary.Controls.Add(lblSecondaryValue2Desc, 1, 0);
			pnlSummarySecondary.Controls.Add(lblSecondaryValue2, 1, 1);

			// One red LED per limit type, blinking while the limit is violated.
			_lowerLimitLED = NewLed(new Point(0, 0));
			_upperLimitLED = NewLed(new Point(24, 0));
			_toolTip.SetToolTip(_lowerLimitLED, ResourceManager.GetString("LowerLimit.Text"));
			_toolTip.SetToolTip(_upperLimitLED, ResourceManager.GetString("UpperLimit.Text"));
			pnlLimitLEDs = new Panel();
			pnlLimitLEDs.Size = new Size(48, 24);
			pnlLimitLEDs.BackColor = Color.Transparent;
			pnlLimitLEDs.Controls.Add(_lowerLimitLED);
			pnlLimitLEDs.Controls.Add(_upperLimitLED);

			LowerLimitTimer = new Timer(components);
			LowerLimitTimer.Interval = 2000;
			LowerLimitTimer.Tick += new EventHandler(LowerLimitTimer_Tick);
			UpperLimitTimer = new Timer(components);
			UpperLimitTimer.Interval = 2000;
			UpperLimitTimer.Tick += new EventHandler(UpperLimitTimer_Tick);

			BackColor = Color.White;
			Size = new Size(400, 300);
			Controls.Add(_meter);
			Controls.Add(lblPrimaryValue);
			Controls.Add(pnlSummarySecondary);
			Controls.Add(lblPrimaryValueDesc);
			Controls.Add(pnlLimitLEDs);
			pnlLimitLEDs.BringToFront();
			Name = "AnalogDisplayPanel";
		}

		private static Label NewCaption()
		{
			Label label = new Label();
			label.Dock = DockStyle.Fill;
			label.TextAlign = ContentAlignment.MiddleCenter;
			label.Font = new Font("Microsoft Sans Serif", 9f, FontStyle.Bold);
			return label;
		}

		private static ValueUnitsLabel NewValue()
		{
			ValueUnitsLabel label = new ValueUnitsLabel();
			label.Dock = DockStyle.Fill;
			label.TextAlign = ContentAlignment.MiddleCenter;
			label.ForeColor = Color.Blue;
			label.Font = new Font("Microsoft Sans Serif", 9f, FontStyle.Bold);
			return label;
		}

		/// <summary>
		/// BlinkWhileOn makes the LED blink while its Value is true; at 24 px, two LEDs fit side by
		/// side in the 48x24 panel.
		/// </summary>
		private static Led NewLed(Point location)
		{
			Led led = new Led();
			led.Location = location;
			led.Size = new Size(24, 24);
			led.BlinkMode = LedBlinkMode.BlinkWhileOn;
			led.OnColor = Color.Red;
			return led;
		}

		/// <summary>
		/// The fills can only be added once InitializeComponent has created the meter;
		/// UpdateMeterUnits then sets the starting label format.
		/// </summary>
		public AnalogDisplayPanel()
		{
			InitializeComponent();

			_lowerLimitFill = new ScaleRangeFill();
			_upperLimitFill = new ScaleRangeFill();
			_lowerLimitFill.Style = ScaleRangeFillStyle.CreateSolidStyle(Color.Red);
			_upperLimitFill.Style = ScaleRangeFillStyle.CreateSolidStyle(Color.Red);
			_lowerLimitFill.Visible = false;
			_upperLimitFill.Visible = false;
			_meter.RangeFills.Add(_lowerLimitFill);
			_meter.RangeFills.Add(_upperLimitFill);
			UpdateMeterUnits();
		}

		#region Properties
		/// <summary>
		/// Setting the units changes only the meter's label format; the reading already shown is
		/// not converted.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override MeasurementUnits Units
		{
			get { return _units; }
			set
			{
				_units = value;
				UpdateMeterUnits();
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override bool SecondaryDetailsVisible
		{
			get { return pnlSummarySecondary.Visible; }
			set { pnlSummarySecondary.Visible = value; }
		}

		/// <summary>
		/// The setter stores the choice, and it also takes the meter when the primary measurement
		/// is Match, or the second secondary label when the primary's second detail is Match;
		/// otherwise nothing is redrawn.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override Measurement MatchMeasurement
		{
			get { return base.MatchMeasurement; }
			set
			{
				_matchMeasurement = value;
				// A Match entry in this pair stands for the user's chosen match measurement, which
				// replaces it on screen.
				Enum[] matchDetails = _detailViewTable[_primaryMeasurement];

				if (_primaryMeasurement == Measurement.Match)
				{
					lblPrimaryValueDesc.Text = EnumUtils.GetLongDescription(_matchMeasurement);
					_detailControls[_matchMeasurement] = _meter;
					UpdateMeterUnits();
				}
				else if (Object.Equals(matchDetails[1], Measurement.Match))
				{
					lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(_matchMeasurement);
					_detailControls[_matchMeasurement] = lblSecondaryValue2;
				}
			}
		}

		/// <summary>
		/// The measurement on the meter; the panel must sit on a frmPowerSensor, whose limits it
		/// shows.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override Measurement PrimaryMeasurement
		{
			get { return base.PrimaryMeasurement; }
			set
			{
				_primaryMeasurement = value;
				SessionConfiguration config = (ParentForm as frmPowerSensor).SessionConfiguration;
				Enum[] matchDetails = _detailViewTable[_primaryMeasurement];

				lblSecondaryValue1Desc.Text = EnumUtils.GetLongDescription(matchDetails[0]);
				_detailControls[matchDetails[0]] = lblSecondaryValue1;
				// With Match as primary, the chosen match measurement goes to the meter and the
				// second detail to the second label; otherwise the primary takes the meter.
				if (_primaryMeasurement == Measurement.Match)
				{
					MatchMeasurement = _matchMeasurement;
					lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(matchDetails[1]);
					_detailControls[matchDetails[1]] = lblSecondaryValue2;
				}
				else
				{
					lblPrimaryValueDesc.Text = EnumUtils.GetLongDescription(_primaryMeasurement);
					_detailControls[_primaryMeasurement] = _meter;
					if (matchDetails[1].Equals(Measurement.Match))
					{
						MatchMeasurement = _matchMeasurement;
					}
					else
					{
						lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(matchDetails[1]);
						_detailControls[matchDetails[1]] = lblSecondaryValue2;
					}
				}
				// Both limit types are fetched for the measurement now on the meter, so its bands
				// and remembered limits follow the new measurement.
				UpdateMeterUnits();
				UpdateLimit(config.GetSensorLimit(CurrentMeasurement, SensorLimit.SensorLimitType.Lower));
				UpdateLimit(config.GetSensorLimit(CurrentMeasurement, SensorLimit.SensorLimitType.Upper));

				// Only the value label is hidden for a None detail; its caption keeps its text.
				lblSecondaryValue1.Visible = !matchDetails[0].Equals(Measurement.None);
				lblSecondaryValue2.Visible = !matchDetails[1].Equals(Measurement.None);
			}
		}
		#endregion

		#region Event Handlers
		/// <summary>
		/// The timer keeps ticking every 2 s after the LED goes out; only ShowLimitWarning stops
		/// it.
		/// </summary>
		private void LowerLimitTimer_Tick(object sender, EventArgs e)
		{
			_lowerLimitLED.Value = false;
		}

		private void UpperLimitTimer_Tick(object sender, EventArgs e)
		{
			_upperLimitLED.Value = false;
		}
		#endregion

		#region Helper Methods
		/// <summary>
		/// Power measurements switch between the dBm and watts formats by unit alone, for example
		/// ForwardAverage in milliwatts uses _wattsMeterFormat.
		/// </summary>
		private void UpdateMeterUnits()
		{
			switch (CurrentMeasurement)
			{
				case Measurement.ForwardAverage:
				case Measurement.ReflectedAverage:
				case Measurement.Burst:
				case Measurement.Peak:
				case Measurement.NegativePeak:
				case Measurement.PositivePeak:
				case Measurement.PeakAverage:
					_meter.MajorDivisions.LabelFormat = (_units == MeasurementUnits.DecibelMilliWatts) ?
						_dBmMeterFormat : _wattsMeterFormat;
					break;
				case Measurement.Crest:
				case Measurement.ReturnLoss:
					_meter.MajorDivisions.LabelFormat = _dBMeterFormat;
					break;
				default:
					_meter.MajorDivisions.LabelFormat = _basicMeterFormat;
					break;
			}
		}

		/// <summary>
		/// Puts a reading on the meter: a missing, NaN or infinite reading rests the pointer at
		/// the minimum, one out of range is pinned at the nearer edge.
		/// </summary>
		private void UpdateMeterValue(ValueUnitsPair vup)
		{
			// A null reading returns here before AutoScaleMeter, which reads MeterReading without
			// a null check.
			if (vup == null || double.IsNaN(vup.Value) || double.IsInfinity(vup.Value))
			{
				_meter.Value = _meter.Range.Minimum;
				return;
			}
			if (_autoScale)
			{
				AutoScaleMeter();
			}
			// For example, with a 0 to 10 range, a reading of 12.3 puts the pointer at 10, while
			// the value label still shows 12.3.
			_meter.Value = System.Math.Min(System.Math.Max(vup.Value, _meter.Range.Minimum),
				_meter.Range.Maximum);
		}

		/// <summary>
		/// A disabled limit or a reading within the limit switches the LED off at once and stops
		/// its timer.
		/// </summary>
		private void ShowLimitWarning(Led led, Timer timer, bool violated, bool enabled)
		{
			if (!enabled || !violated)
			{
				timer.Stop();
				led.Value = false;
			}
			else
			{
				// Each violating reading restarts the timer; the LED goes out 2 s after the last.
				led.Value = true;
				timer.Stop();
				timer.Start();
			}
		}
		#endregion

		/// <summary>
		/// Evaluates the limits against the reading on the meter and blinks the red LED of a
		/// limit that is exceeded.
		/// </summary>
		/// <param name="limits">A collection of limit settings.</param>
		public void ProcessLimitWarnings(ICollection<SensorLimit> limits)
		{
			// If several enabled limits of one type apply to the meter's measurement, the last one
			// with a reading decides the LED.
			foreach (SensorLimit limit in limits)
			{
				if (limit.Measurement != CurrentMeasurement)
				{
					continue;
				}
				// MeterReading is the held value under max hold, so the LEDs compare the held
				// maximum.
				ValueUnitsPair reading = MeterReading;
				// The limit is brought into the display units by PowerSensorCalculator.Coerce
				// before it is compared.
				double reference = PowerSensorCalculator.Coerce(limit.Value, limit.Units, _units);
				// A missing or NaN reading fails both tests and leaves the LED as it was.
				double measured = (reading == null) ? double.NaN : reading.Value;
				if (double.IsNaN(measured))
				{
					continue;
				}
				switch (limit.LimitType)
				{
					case SensorLimit.SensorLimitType.Lower:
						ShowLimitWarning(_lowerLimitLED, LowerLimitTimer, measured < reference, limit.Enabled);
						break;
					case SensorLimit.SensorLimitType.Upper:
						ShowLimitWarning(_upperLimitLED, UpperLimitTimer, measured > reference, limit.Enabled);
						break;
				}
			}
		}

		/// <summary>
		/// Measurements shown on a secondary label are ignored here.
		/// </summary>
		public override void ResetMaxHold(Measurement targetMeasurement)
		{
			if (_detailControls[targetMeasurement] == _meter)
			{
				ResetMaxHold();
			}
		}

		/// <summary>
		/// Shows a reading in the display units (or one without units) on the meter or the
		/// secondary display it belongs to. Under max hold the meter only rises.
		/// </summary>
		public override void UpdateDetail(Measurement detail, MeasurementUnits units, ValueUnitsPair vup)
		{
			// The raw reading drives the meter and max hold, while the value relative to the
			// reference goes to the labels.
			ValueUnitsPair reading = vup;
			vup = RelativeToReference(detail, vup);
			if (_detailControls[detail] != _meter)
			{
				base.UpdateDetail(detail, units, vup);
				return;
			}
			// A reading in other units is dropped, for example a watts reading while the display
			// is in dBm.
			if (units != MeasurementUnits.None && units != _units)
			{
				return;
			}
			// With max hold on, a lower reading is dropped, for example 4.2 after a held 5.0,
			// while 6.1 would replace it; the meter is still redrawn and rescaled.
			if (!_maxHoldEnabled || vup == null)
			{
				MeterReading = reading;
				lblPrimaryValue.ValueUnitsPair = vup;
			}
			else if (double.IsNaN(_maxHoldPreviousValue) || reading.Value > _maxHoldPreviousValue)
			{
				_maxHoldPreviousValue = reading.Value;
				MeterReading = reading;
				lblPrimaryValue.ValueUnitsPair = vup;
			}
			UpdateMeterValue(MeterReading);
		}

		/// <summary>
		/// Rescales the meter around the reading: 1-2-5 steps within the fixed scale for plain
		/// values, the decade for watts and 10 dB steps for dB.
		/// </summary>
		protected override void AutoScaleMeter()
		{
			// When called from UpdateMeterValue, the reading here is never null, NaN or infinite.
			ValueUnitsPair vup = MeterReading;
			double min = _meter.Range.Minimum;
			double max = _meter.Range.Maximum;

			switch (vup.Units)
			{
				case MeasurementUnits.None:
				case MeasurementUnits.Percentage:
					double[] scale = ScalingUtils.Get125ScaledRange(vup.Value, _meterMinimum, _meterMaximum);
					min = scale[0];
					max = scale[1];
					break;
				case MeasurementUnits.MicroWatts:
				case MeasurementUnits.MilliWatts:
				case MeasurementUnits.Watts:
				case MeasurementUnits.KiloWatts:
					// For example, 0.035 W gives log10 -1.46, floor -2, so the range is 0.01 to
					// 0.1; a zero or negative reading gives 0 to 10.
					if (vup.Value > 0)
					{
						// An exact power of ten opens the decade above it.
						min = System.Math.Pow(10, System.Math.Floor(System.Math.Log10(vup.Value)));
						max = min * 10;
					}
					else
					{
						min = 0;
						max = 10;
					}
					break;
				case MeasurementUnits.DecibelMilliWatts:
				case MeasurementUnits.Decibel:
					// The range moves only when the reading comes within 2 dB of an edge.
					if (vup.Value >= max - 2 || vup.Value <= min + 2)
					{
						min = 10 * System.Math.Floor(vup.Value / 10) - 10;
						max = 10 * System.Math.Ceiling(vup.Value / 10) + 10;
					}
					break;
			}
			// When min is not below max, the previous range stays.
			if (min < max)
			{
				_meter.Range = new NationalInstruments.UI.Range(min, max);
			}
			// The limit bands follow the range edges.
			UpdateLimit(_currentLowerLimit);
			UpdateLimit(_currentUpperLimit);
		}

		/// <summary>
		/// The base class gets the bounds even when they are equal or reversed, but the meter range
		/// changes only when min is below max.
		/// </summary>
		public override void SetMeterScale(double min, double max)
		{
			base.SetMeterScale(min, max);
			if (min < max)
			{
				_meter.Range = new NationalInstruments.UI.Range(min, max);
				UpdateLimit(_currentLowerLimit);
				UpdateLimit(_currentUpperLimit);
			}
		}

		/// <summary>
		/// Shows a limit of the measurement on the meter as a red band up to the lower limit or
		/// from the upper limit.
		/// </summary>
		public override void UpdateLimit(SensorLimit limit)
		{
			// A null limit returns here and leaves the existing band as it was.
			base.UpdateLimit(limit);
			if (limit == null)
			{
				return;
			}

			bool lower = limit.LimitType == SensorLimit.SensorLimitType.Lower;
			ScaleRangeFill fill = lower ? _lowerLimitFill : _upperLimitFill;
			// A limit for another measurement clears the remembered limit and hides the band.
			if (limit.Measurement != CurrentMeasurement)
			{
				if (lower) _currentLowerLimit = null; else _currentUpperLimit = null;
				fill.Visible = false;
				return;
			}
			if (lower) _currentLowerLimit = limit; else _currentUpperLimit = limit;

			double limitValue = PowerSensorCalculator.Coerce(limit.Value, limit.Units, _units);
			// For example, on a 0 to 10 range, a lower limit of 2 gives a band from 0 to 2, and an
			// upper limit of 8 gives a band from 8 to 10.
			double min = lower ? _meter.Range.Minimum : limitValue;
			double max = lower ? limitValue : _meter.Range.Maximum;
			if (min < max)
			{
				fill.Range = new NationalInstruments.UI.Range(min, max);
				// A disabled limit is still remembered, but its band stays hidden.
				fill.Visible = limit.Enabled;
			}
			else
			{
				// A lower limit at or below the minimum, or an upper limit at or above the
				// maximum, hides its band.
				fill.Visible = false;
			}
		}
	}
}

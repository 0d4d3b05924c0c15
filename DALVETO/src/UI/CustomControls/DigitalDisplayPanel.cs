/*
 * A WinForms panel that shows one primary measurement on a tank meter and a large label, two
 * secondary measurements in smaller labels, a three-column details table, and two blinking LEDs
 * for lower and upper limit warnings. Setting PrimaryMeasurement maps each measurement to a
 * control in _detailControls and loads its limits from the parent form's session configuration.
 * UpdateDetail then sends each incoming value to its mapped control, and the meter path goes
 * through MeterReading, max hold, auto-scaling and the red limit range fills. AutoScaleMeter
 * reapplies the remembered limits after each range change so the fills follow the scale.
 * ProcessLimitWarnings compares MeterReading with the limits and lights an LED, which a 2000 ms
 * timer turns off unless another violation restarts it.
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
using NationalInstruments;
using NationalInstruments.UI;
using NationalInstruments.UI.WindowsForms;

namespace DALVETO.UI.CustomControls
{
	/// <summary>
	/// A display panel for DALVETO devices.
	/// </summary>
	public class DigitalDisplayPanel : DisplayPanel
	{
		/// <summary>
		/// Container that owns the two limit timers, so disposing it in Dispose also disposes them.
		/// </summary>
		private IContainer components;
		private TableLayoutPanel pnlDetailsLayout;
		private TableLayoutPanel pnlDetailsSubLayout1;
		private TableLayoutPanel pnlDetailsSubLayout2;
		private TableLayoutPanel pnlDetailsSubLayout3;
		private TableLayoutPanel pnlSummary;
		private TableLayoutPanel pnlSummaryTop;
		private Label lblPrimaryValueDesc;
		private TableLayoutPanel pnlSummaryBottom;
		private TableLayoutPanel pnlSummarySecondary;
		private Label lblSecondaryValue2Desc;
		private ValueUnitsLabel lblSecondaryValue2;
		private Label lblSecondaryValue1Desc;
		private ValueUnitsLabel lblSecondaryValue1;
		private ValueUnitsLabel lblPrimaryValue;
		private Tank _meter;
		private Panel pnlLimitLEDs;
		private NationalInstruments.UI.WindowsForms.Led _lowerLimitLED;
		private NationalInstruments.UI.WindowsForms.Led _upperLimitLED;
		private Timer LowerLimitTimer;
		private Timer UpperLimitTimer;

		/// <summary>
		/// Size recorded at the end of each UpdateLayout call; the next call compares against it to
		/// choose between zooming fonts in or out.
		/// </summary>
		private Size _previousControlSize;
		private DetailsTable _detailsTable;
		/// <summary>
		/// Red bands on the meter: the lower one from the scale minimum up to the lower limit, the
		/// upper one from the upper limit to the scale maximum. They stay hidden until UpdateLimit
		/// places them.
		/// </summary>
		private ScaleRangeFill _lowerLimitFill;
		private ScaleRangeFill _upperLimitFill;
		/// <summary>
		/// Limits last applied to the meter, kept so AutoScaleMeter can redraw the fills after the
		/// range changes; set to null when a limit belongs to another measurement.
		/// </summary>
		private SensorLimit _currentLowerLimit;
		private SensorLimit _currentUpperLimit;
		#region Public Apis
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion


        #region Windows Designer Generated Code

        /// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DigitalDisplayPanel));
            this.pnlDetailsLayout = new System.Windows.Forms.TableLayoutPanel();
            this.pnlDetailsSubLayout1 = new System.Windows.Forms.TableLayoutPanel();
            this.pnlDetailsSubLayout2 = new System.Windows.Forms.TableLayoutPanel();
            this.pnlDetailsSubLayout3 = new System.Windows.Forms.TableLayoutPanel();
            this.pnlSummary = new System.Windows.Forms.TableLayoutPanel();
            this.pnlSummaryTop = new System.Windows.Forms.TableLayoutPanel();
            this.lblPrimaryValueDesc = new System.Windows.Forms.Label();
            this.lblPrimaryValue = new DALVETO.UI.CustomControls.ValueUnitsLabel();
            this.pnlSummaryBottom = new System.Windows.Forms.TableLayoutPanel();
            this.pnlSummarySecondary = new System.Windows.Forms.TableLayoutPanel();
            this.lblSecondaryValue1Desc = new System.Windows.Forms.Label();
            this.lblSecondaryValue1 = new DALVETO.UI.CustomControls.ValueUnitsLabel();
            this.lblSecondaryValue2Desc = new System.Windows.Forms.Label();
            this.lblSecondaryValue2 = new DALVETO.UI.CustomControls.ValueUnitsLabel();
            this._meter = new NationalInstruments.UI.WindowsForms.Tank();
            this._lowerLimitLED = new NationalInstruments.UI.WindowsForms.Led();
            this._upperLimitLED = new NationalInstruments.UI.WindowsForms.Led();
            this.pnlLimitLEDs = new System.Windows.Forms.Panel();
            this.LowerLimitTimer = new System.Windows.Forms.Timer(this.components);
            this.UpperLimitTimer = new System.Windows.Forms.Timer(this.components);
            this.pnlDetailsLayout.SuspendLayout();
            this.pnlSummary.SuspendLayout();
            this.pnlSummaryTop.SuspendLayout();
            this.pnlSummaryBottom.SuspendLayout();
            this.pnlSummarySecondary.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._meter)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._lowerLimitLED)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._upperLimitLED)).BeginInit();
            this.pnlLimitLEDs.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlDetailsLayout
            // 
            resources.ApplyResources(this.pnlDetailsLayout, "pnlDetailsLayout");
            this.pnlDetailsLayout.Controls.Add(this.pnlDetailsSubLayout1, 0, 0);
            this.pnlDetailsLayout.Controls.Add(this.pnlDetailsSubLayout2, 1, 0);
            this.pnlDetailsLayout.Controls.Add(this.pnlDetailsSubLayout3, 2, 0);
            this.pnlDetailsLayout.Name = "pnlDetailsLayout";
            // 
            // pnlDetailsSubLayout1
            // 
            resources.ApplyResources(this.pnlDetailsSubLayout1, "pnlDetailsSubLayout1");
            this.pnlDetailsSubLayout1.Name = "pnlDetailsSubLayout1";
            // 
            // pnlDetailsSubLayout2
            // 
            resources.ApplyResources(this.pnlDetailsSubLayout2, "pnlDetailsSubLayout2");
            this.pnlDetailsSubLayout2.Name = "pnlDetailsSubLayout2";
            // 
            // pnlDetailsSubLayout3
            // 
            resources.ApplyResources(this.pnlDetailsSubLayout3, "pnlDetailsSubLayout3");
            this.pnlDetailsSubLayout3.Name = "pnlDetailsSubLayout3";
            // 
            // pnlSummary
            // 
            resources.ApplyResources(this.pnlSummary, "pnlSummary");
            this.pnlSummary.Controls.Add(this.pnlSummaryTop, 0, 0);
            this.pnlSummary.Controls.Add(this.pnlSummaryBottom, 0, 1);
            this.pnlSummary.Name = "pnlSummary";
            // 
            // pnlSummaryTop
            // 
            this.pnlSummaryTop.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pnlSummaryTop, "pnlSummaryTop");
            this.pnlSummaryTop.Controls.Add(this.lblPrimaryValueDesc, 0, 1);
            this.pnlSummaryTop.Controls.Add(this.lblPrimaryValue, 0, 0);
            this.pnlSummaryTop.Name = "pnlSummaryTop";
            // 
            // lblPrimaryValueDesc
            // 
            this.lblPrimaryValueDesc.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblPrimaryValueDesc, "lblPrimaryValueDesc");
            this.lblPrimaryValueDesc.Name = "lblPrimaryValueDesc";
            // 
            // lblPrimaryValue
            // 
            this.lblPrimaryValue.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblPrimaryValue, "lblPrimaryValue");
            this.lblPrimaryValue.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblPrimaryValue.Name = "lblPrimaryValue";
            // 
            // pnlSummaryBottom
            // 
            resources.ApplyResources(this.pnlSummaryBottom, "pnlSummaryBottom");
            this.pnlSummaryBottom.Controls.Add(this.pnlSummarySecondary, 0, 1);
            this.pnlSummaryBottom.Controls.Add(this._meter, 0, 0);
            this.pnlSummaryBottom.Name = "pnlSummaryBottom";
            // 
            // pnlSummarySecondary
            // 
            resources.ApplyResources(this.pnlSummarySecondary, "pnlSummarySecondary");
            this.pnlSummarySecondary.Controls.Add(this.lblSecondaryValue1Desc, 0, 0);
            this.pnlSummarySecondary.Controls.Add(this.lblSecondaryValue1, 0, 1);
            this.pnlSummarySecondary.Controls.Add(this.lblSecondaryValue2Desc, 1, 0);
            this.pnlSummarySecondary.Controls.Add(this.lblSecondaryValue2, 1, 1);
            this.pnlSummarySecondary.Name = "pnlSummarySecondary";
            // 
            // lblSecondaryValue1Desc
            // 
            this.lblSecondaryValue1Desc.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblSecondaryValue1Desc, "lblSecondaryValue1Desc");
            this.lblSecondaryValue1Desc.Name = "lblSecondaryValue1Desc";
            // 
            // lblSecondaryValue1
            // 
            this.lblSecondaryValue1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblSecondaryValue1, "lblSecondaryValue1");
            this.lblSecondaryValue1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblSecondaryValue1.Name = "lblSecondaryValue1";
            // 
            // lblSecondaryValue2Desc
            // 
            this.lblSecondaryValue2Desc.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblSecondaryValue2Desc, "lblSecondaryValue2Desc");
            this.lblSecondaryValue2Desc.Name = "lblSecondaryValue2Desc";
            // 
            // lblSecondaryValue2
            // 
            this.lblSecondaryValue2.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblSecondaryValue2, "lblSecondaryValue2");
            this.lblSecondaryValue2.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblSecondaryValue2.Name = "lblSecondaryValue2";
            // 
            // _meter
            // 
            resources.ApplyResources(this._meter, "_meter");
            this._meter.FillColor = System.Drawing.Color.Lime;
            this._meter.MajorDivisions.Interval = 1D;
            this._meter.Name = "_meter";
            this._meter.ScalePosition = NationalInstruments.UI.NumericScalePosition.Right;
            this._meter.TankStyle = NationalInstruments.UI.TankStyle.Flat;
            // 
            // _lowerLimitLED
            // 
            this._lowerLimitLED.BlinkMode = NationalInstruments.UI.LedBlinkMode.BlinkWhileOn;
            resources.ApplyResources(this._lowerLimitLED, "_lowerLimitLED");
            this._lowerLimitLED.Name = "_lowerLimitLED";
            this._lowerLimitLED.OnColor = System.Drawing.Color.Red;
            this._toolTip.SetToolTip(this._lowerLimitLED, resources.GetString("_lowerLimitLED.ToolTip"));
            // 
            // _upperLimitLED
            // 
            this._upperLimitLED.BlinkMode = NationalInstruments.UI.LedBlinkMode.BlinkWhileOn;
            resources.ApplyResources(this._upperLimitLED, "_upperLimitLED");
            this._upperLimitLED.Name = "_upperLimitLED";
            this._upperLimitLED.OnColor = System.Drawing.Color.Red;
            this._toolTip.SetToolTip(this._upperLimitLED, resources.GetString("_upperLimitLED.ToolTip"));
            // 
            // pnlLimitLEDs
            // 
            resources.ApplyResources(this.pnlLimitLEDs, "pnlLimitLEDs");
            this.pnlLimitLEDs.BackColor = System.Drawing.Color.Transparent;
            this.pnlLimitLEDs.Controls.Add(this._lowerLimitLED);
            this.pnlLimitLEDs.Controls.Add(this._upperLimitLED);
            this.pnlLimitLEDs.Name = "pnlLimitLEDs";
            // 
            // LowerLimitTimer
            // 
            this.LowerLimitTimer.Interval = 2000;
            this.LowerLimitTimer.Tick += new System.EventHandler(this.LowerLimitTimer_Tick);
            // 
            // UpperLimitTimer
            // 
            this.UpperLimitTimer.Interval = 2000;
            this.UpperLimitTimer.Tick += new System.EventHandler(this.UpperLimitTimer_Tick);
            // 
            // DigitalDisplayPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.pnlLimitLEDs);
            this.Controls.Add(this.pnlSummary);
            this.Controls.Add(this.pnlDetailsLayout);
            this.Name = "DigitalDisplayPanel";
            this.pnlDetailsLayout.ResumeLayout(false);
            this.pnlSummary.ResumeLayout(false);
            this.pnlSummaryTop.ResumeLayout(false);
            this.pnlSummaryBottom.ResumeLayout(false);
            this.pnlSummarySecondary.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this._meter)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._lowerLimitLED)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._upperLimitLED)).EndInit();
            this.pnlLimitLEDs.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

		}

		#endregion

		#region Constructors
		/// <summary>
		/// Constructor for a power sensor display control.
		/// </summary>
		public DigitalDisplayPanel()
		{
			// The fills are built after InitializeComponent because they are attached to _meter,
			// which only exists from that point.
			InitializeComponent();
			_previousControlSize = Size;
			_detailsTable = new DetailsTable();

			_lowerLimitFill = new ScaleRangeFill();
			_upperLimitFill = new ScaleRangeFill();
			_lowerLimitFill.Style 
				= ScaleRangeFillStyle.CreateSolidStyle(Color.Red);
			_upperLimitFill.Style
				= ScaleRangeFillStyle.CreateSolidStyle(Color.Red);
			_lowerLimitFill.Visible = false;
			_upperLimitFill.Visible = false;

			// The fills are added once here; UpdateLimit only changes their Range and Visible
			// afterwards.
			_meter.RangeFills.Add(_lowerLimitFill);
			_meter.RangeFills.Add(_upperLimitFill);
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets or sets the measurement units used in the display.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override MeasurementUnits Units
		{
			get 
			{ 
				return _units; 
			}
			set 
			{ 
				// Only the scale label format is refreshed here; the meter value is not converted
				// to the new units.
				_units = value;
				UpdateMeterUnits();
			}
		}

		/// <summary>
		/// Gets or sets whether the secondary details panel is visible.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override bool SecondaryDetailsVisible
		{
			get { return pnlSummarySecondary.Visible; }
			set { pnlSummarySecondary.Visible = value; }
		}

		/// <summary>
		/// Gets or sets the measurement determining the device's match/no-match operation.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override Measurement MatchMeasurement
		{
			get { return base.MatchMeasurement; }
			set 
			{ 
				_matchMeasurement = value;
				Enum[] matchDetails = _detailViewTable[_primaryMeasurement];

				// With Match as primary, the match measurement takes the primary description and
				// the meter. Otherwise it is shown only when the second secondary slot is Match,
				// in lblSecondaryValue2.
				if (_primaryMeasurement == Measurement.Match)
				{
					lblPrimaryValueDesc.Text = EnumUtils.GetLongDescription(_matchMeasurement);
					_detailControls[_matchMeasurement] = _meter;
				}
				else
				{
					if (Object.Equals(matchDetails[1], Measurement.Match))
					{
						lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(_matchMeasurement);
						_detailControls[_matchMeasurement] = lblSecondaryValue2;
					}
				}
			}
		}

		/// <summary>
		/// Set the primary measurement displayed on the panel.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override Measurement PrimaryMeasurement
		{
			get
			{
				return base.PrimaryMeasurement;
			}
			set
			{
				// The panel must sit on a frmPowerSensor form; with any other parent the cast
				// gives null and reading SessionConfiguration throws.
				_primaryMeasurement = value;
				SessionConfiguration config 
					= (ParentForm as frmPowerSensor).SessionConfiguration;

				Enum[] matchDetails 
					= _detailViewTable[_primaryMeasurement];

				if (_primaryMeasurement == Measurement.Match)
				{
					// Assigning MatchMeasurement runs its setter, which binds the match
					// measurement to the meter. Limits below are fetched for _matchMeasurement
					// because that is what the meter shows.
					MatchMeasurement = _matchMeasurement;
					lblSecondaryValue1Desc.Text = EnumUtils.GetLongDescription(matchDetails[0]);
					lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(matchDetails[1]);
					_detailControls[matchDetails[0]] = lblSecondaryValue1;
					_detailControls[matchDetails[1]] = lblSecondaryValue2;
					UpdateLimit(config.GetSensorLimit(_matchMeasurement, 
						SensorLimit.SensorLimitType.Lower));
					UpdateLimit(config.GetSensorLimit(_matchMeasurement, 
						SensorLimit.SensorLimitType.Upper));
				}
				else
				{
					lblPrimaryValueDesc.Text = EnumUtils.GetLongDescription(_primaryMeasurement);
					lblSecondaryValue1Desc.Text = EnumUtils.GetLongDescription(matchDetails[0]);
					_detailControls[_primaryMeasurement] = _meter;
					_detailControls[matchDetails[0]] = lblSecondaryValue1;
					// A Match secondary slot is filled by the MatchMeasurement setter, which puts
					// the match measurement into lblSecondaryValue2.
					if (matchDetails[1].Equals(Measurement.Match))
					{
						MatchMeasurement = _matchMeasurement;
					}
					else
					{
						lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(matchDetails[1]);
						_detailControls[matchDetails[1]] = lblSecondaryValue2;
					}

					UpdateLimit(config.GetSensorLimit(_primaryMeasurement, 
						SensorLimit.SensorLimitType.Lower));
					UpdateLimit(config.GetSensorLimit(_primaryMeasurement, 
						SensorLimit.SensorLimitType.Upper));
				}

				// A slot holding Measurement.None hides only its value label; the description text
				// set above stays as it is.
				lblSecondaryValue1.Visible 
					= !matchDetails[0].Equals(Measurement.None);
				lblSecondaryValue2.Visible 
					= !matchDetails[1].Equals(Measurement.None);
			}
		}

		/// <summary>
		/// Show the details table panel.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override bool ShowDetails
		{
			get { return _showDetails; }
			set
			{
				// The guard keeps the height change from being applied twice; setting true twice
				// in a row would otherwise shrink the summary twice.
				if (value == _showDetails) return;
				_showDetails = value;
				pnlDetailsLayout.Visible = value;
				if (_showDetails)
				{
					pnlSummary.Height -= pnlDetailsLayout.Height;
				}
				else
				{
					pnlSummary.Height += pnlDetailsLayout.Height;
				}
			}
		}

		/// <summary>
		/// Gets or sets the details table that is displayed on the control.
		/// This tables describes the device details to show in the panel.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public DetailsTable DetailsTable
		{
			get { return _detailsTable; }
			set
			{
				if (value == _detailsTable)
				{
					return;
				}
				_detailsTable = value;
				// Before the control is created the new table is only stored; PopulateDetails is
				// not called here in that case.
				if (Created)
				{
					PopulateDetails();
				}
			}
		}
		#endregion

		#region Event Handlers
		/// <summary>
		/// The timer is not stopped here, so it keeps ticking and setting the LED off until
		/// ProcessLimitWarnings stops it.
		/// </summary>
		private void LowerLimitTimer_Tick(object sender, EventArgs e)
		{
			_lowerLimitLED.Value = false;
		}
		private void UpperLimitTimer_Tick(object sender, EventArgs e)
		{
			_upperLimitLED.Value = false;
		}

		/// <summary>
		/// Stop then Start restarts the 2000 ms count, so the LED stays lit while violations keep
		/// arriving less than 2 seconds apart.
		/// </summary>
		private void StartUpperLimitTimer()
		{
			if (UpperLimitTimer.Enabled)
			{
				UpperLimitTimer.Stop();
			}
			UpperLimitTimer.Start();
		}
		private void StartLowerLimitTimer()
		{
			if (LowerLimitTimer.Enabled)
			{
				LowerLimitTimer.Stop();
			}
			LowerLimitTimer.Start();
		}
		#endregion
		
		#region Helper Methods
		/// <summary>
		/// Rebuilds the three detail columns from _detailsTable. Each placed detail adds a caption
		/// in column 0 and a blue value label in column 1 of its sub-layout at detail.Row. A detail
		/// at row and column -1 gets a ValueUnitsLabel that is never added to a panel, so updates
		/// have a target that is not shown. A Column outside 0 to 2 gets controls that are assigned
		/// but not added.
		/// </summary>
		private void PopulateDetails() 
		{
			pnlDetailsSubLayout1.Controls.Clear();
			pnlDetailsSubLayout2.Controls.Clear();
			pnlDetailsSubLayout3.Controls.Clear();
			// One bold font object is shared by every caption and value label built below.
			System.Drawing.Font detailsFont 
				= new System.Drawing.Font("Microsoft Sans Serif", 9f, 
					System.Drawing.FontStyle.Bold);

			Label annotation;
			ValueUnitsLabel details;

			foreach (Detail detail in _detailsTable.Values)
			{
				if (detail.Row == -1 && detail.Column == -1)
				{
					detail.Control = new ValueUnitsLabel();
					continue;
				}

				annotation = new Label();

				annotation.Margin = new System.Windows.Forms.Padding(0);
				annotation.Dock = System.Windows.Forms.DockStyle.Fill;
				annotation.Text = detail.Label;
				annotation.Font = detailsFont;
				annotation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;

				details = new ValueUnitsLabel();
				
				details.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
				details.Dock = System.Windows.Forms.DockStyle.Fill;
				details.ForeColor = System.Drawing.Color.Blue;
				details.Font = detailsFont;
				details.Name = detail.Name;
				detail.Control = details;

				switch (detail.Column)
				{
					case 0:
						pnlDetailsSubLayout1.Controls.Add(annotation, 0, detail.Row);
						pnlDetailsSubLayout1.Controls.Add(details, 1, detail.Row);
						break;
					case 1:
						pnlDetailsSubLayout2.Controls.Add(annotation, 0, detail.Row);
						pnlDetailsSubLayout2.Controls.Add(details, 1, detail.Row);
						break;
					case 2:
						pnlDetailsSubLayout3.Controls.Add(annotation, 0, detail.Row);
						pnlDetailsSubLayout3.Controls.Add(details, 1, detail.Row);
						break;
				}
			}
		}

		/// <summary>
		/// Picks the meter's scale label format from _primaryMeasurement. Power measurements use
		/// the dBm format when _units is DecibelMilliWatts and the watts format otherwise; Crest
		/// and ReturnLoss use dB; everything else uses the basic format.
		/// </summary>
		private void UpdateMeterUnits()
		{
			switch (_primaryMeasurement)
			{
				case Measurement.ForwardAverage:
				case Measurement.ReflectedAverage:
				case Measurement.Burst:
				case Measurement.Peak:
				case Measurement.NegativePeak:
				case Measurement.PositivePeak:
				case Measurement.PeakAverage:
					switch (_units)
					{
						case MeasurementUnits.DecibelMilliWatts:
							_meter.MajorDivisions.LabelFormat = _dBmMeterFormat;
							break;
						default:
							_meter.MajorDivisions.LabelFormat = _wattsMeterFormat;
							break;
					}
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
		/// Auto-scaling runs first so the range checks below use the new range. NaN, infinity and
		/// values under the range show an empty meter (fill colour equal to the back colour) at the
		/// minimum. A value over the range is pinned in lime at the maximum: range 0 to 10 with 12
		/// shows 10.
		/// </summary>
		private void UpdateMeterValue(ValueUnitsPair vup)
		{
			if (_autoScale)
			{
				AutoScaleMeter();
			}
			if (double.IsNaN(vup.Value) || double.IsInfinity(vup.Value))
			{
				_meter.FillColor = _meter.FillBackColor;
				_meter.Value = _meter.Range.Minimum;
			}
			else if (_meter.Range.Contains(vup.Value))
			{
				_meter.FillColor = Color.Lime;
				_meter.Value = vup.Value;
			}
			else if (vup.Value < _meter.Range.Minimum)
			{
				_meter.FillColor = _meter.FillBackColor;
				_meter.Value = _meter.Range.Minimum;
			}
			else if (vup.Value > _meter.Range.Maximum)
			{
				_meter.FillColor = Color.Lime;
				_meter.Value = _meter.Range.Maximum;
			}
		}
		#endregion

		/// <summary>
		/// Evaluates a set of limit settings against the current measurements.
		/// Blinks a red LED on the screen if the limit has been exceeded.
		/// </summary>
		/// <param name="limits">A collection of limit settings.</param>
		public void ProcessLimitWarnings(ICollection<SensorLimit> limits)
		{
			double measured;
			double reference;

			foreach (SensorLimit limit in limits)
			{
				// With Match as primary, limits on _matchMeasurement apply; limits on the primary
				// measurement itself also apply.
				if ((_primaryMeasurement == Measurement.Match && 
					limit.Measurement == _matchMeasurement) ||
					limit.Measurement == _primaryMeasurement)
				{
					// The comparison uses the meter's reading, which is the held value when max
					// hold is on. The limit is first converted into the display units.
					measured = MeterReading.Value;
					// Example for a Lower limit: reference 5 and measured 4.2 light the lower LED;
					// measured 5 or a disabled limit turn it off and stop its timer.
					reference 
						= PowerSensorCalculator.Coerce(limit.Value, limit.Units, 
							_units);
					switch (limit.LimitType)
					{
						case SensorLimit.SensorLimitType.Lower:
							if (!limit.Enabled ||
								(measured >= reference))
							{
								LowerLimitTimer.Stop();
								_lowerLimitLED.Value = false;
							}
							else if (measured < reference)
							{
								_lowerLimitLED.Value = true;
								_lowerLimitLED.OnColor = Color.Red;
								StartLowerLimitTimer();		
							}
							break;
						case SensorLimit.SensorLimitType.Upper:
							if (!limit.Enabled ||
								(measured <= reference))
							{
								UpperLimitTimer.Stop();
								_upperLimitLED.Value = false;
							}
							else if (measured > reference)
							{
								_upperLimitLED.Value = true;
								_upperLimitLED.OnColor = Color.Red;
								StartUpperLimitTimer();
							}
							break;
					}
				}
			}
		}
		/// <summary>
		/// Resets max hold only when the measurement is the one currently bound to the meter;
		/// label-bound measurements are ignored.
		/// </summary>
		public override void ResetMaxHold(Measurement targetMeasurement)
		{
			if (_detailControls[targetMeasurement] == _meter)
			{
				ResetMaxHold();
			}
		}

		/// <summary>
		/// Updates the specified detail control(s) with the given value.
		/// </summary>
		/// <param name="detail">The detail type.</param>
		/// <param name="value">The value to set the detail control to.</param>
		public override void UpdateDetail(SessionPropertyName detail, string value)
		{
			// The details table gets the raw string as well, when it has a control for this
			// property.
			base.UpdateDetail(detail, value);
			if (_detailsTable.GetControl(detail) != null)
			{
				_detailsTable.GetControl(detail).Text = value;
			}
		}
		/// <summary>
		/// Updates the specified detail control(s) with the given value.
		/// </summary>
		/// <param name="detail">The detail type.</param>
		/// <param name="units">The units to update.</param>
		/// <param name="vup">The ValueUnitsPair object representing
		/// the new value.</param>
		public override void UpdateDetail(Measurement detail, MeasurementUnits units,
			ValueUnitsPair vup)
		{
			// reading keeps the raw value for max hold and the meter. vup becomes the value
			// relative to the reference, which is what the labels show.
			ValueUnitsPair reading = vup;
			vup = RelativeToReference(detail, vup);
			object control = _detailsTable.GetControl(detail, units);
			if (control != null)
			{
				(control as IValueUnitsControl).ValueUnitsPair = vup;
				// The tooltip gives the full value in exponential format, for example
				// 1.234560e+003, or an empty string when vup is null.
				_toolTip.SetToolTip(control as Control, 
					vup == null ? "" : vup.Value.ToString("e"));
			}
			control = _detailControls[detail];
			if (control == null)
			{
				// No control found for the spevified details, just return.
				return;
			}
			// Values with MeasurementUnits.None always pass; any other unit must match the display
			// units.
			if (units != MeasurementUnits.None && units != _units)
			{
				// We are dealing with a non-primary unit, so we are not
				// interested in this one.
				return;
			}

			// The control is recognised as a label by its type name; any other control is treated
			// as the meter.
			if (control.GetType().Name.Equals("ValueUnitsLabel"))
			{
				(control as ValueUnitsLabel).ValueUnitsPair = vup;
			}
			else
			{
				UpdateMeterUnits();
				// Under max hold, MeterReading and the label change only when nothing is held yet
				// (NaN) or the raw reading exceeds the held value. Example: held 3.0, reading 2.5
				// leaves both unchanged, and the meter is redrawn with 3.0.
				if (_maxHoldEnabled)
				{
					if (double.IsNaN(_maxHoldPreviousValue) || 
						reading.Value > _maxHoldPreviousValue)
					{
						_maxHoldPreviousValue = reading.Value;
						MeterReading = reading;
						lblPrimaryValue.ValueUnitsPair = vup;
					}
				}
				else
				{
					MeterReading = reading;
                    lblPrimaryValue.ValueUnitsPair = vup;
				}
				// The meter takes the reading in the display units, not the relative value the
				// label may show; under max hold it is the held value rather than the raw reading.
				UpdateMeterValue(MeterReading);
			}
		}

		/// <summary>
		/// Function to update the various scaling/sizing of controls
		/// that depend on the size of the control.
		/// </summary>
		public override void UpdateLayout()
		{
			// Fonts change only when the size changed and a non-zero size was recorded before; the
			// first call just records the size. A height increase zooms in; any other change,
			// including getting only wider, zooms out.
			if (Size != _previousControlSize)
			{
				if (_previousControlSize.Width != 0 ||
					_previousControlSize.Height != 0)
				{
					if (Height > _previousControlSize.Height)
					{
						FormUtilities.ZoomInFont(this, lblPrimaryValue,
							lblPrimaryValueDesc, lblSecondaryValue1, 
							lblSecondaryValue1Desc, lblSecondaryValue2, 
							lblSecondaryValue2Desc);
					}
					else if (Height > _previousControlSize.Height &&
						Width > _previousControlSize.Width)
					{
						FormUtilities.ZoomInFont(this, lblPrimaryValue,
							lblPrimaryValueDesc, lblSecondaryValue1, 
							lblSecondaryValue1Desc, lblSecondaryValue2, 
							lblSecondaryValue2Desc);
					}
					else
					{
						FormUtilities.ZoomOutFont(this, lblPrimaryValue,
							lblPrimaryValueDesc, lblSecondaryValue1, 
							lblSecondaryValue1Desc, lblSecondaryValue2, 
							lblSecondaryValue2Desc);
					}
				}
			}
			_previousControlSize = Size;
		}

		/// <summary>
		/// Automatically rescales the meter based on the current measurement.
		/// </summary>
		protected override void AutoScaleMeter()
		{
			// Chooses new meter bounds from MeterReading by unit. Unitless and percentage values
			// use the 1-2-5 helper within _meterMinimum and _meterMaximum. Power values use
			// decades: 3.5 gives 1 to 10. Within 10% of an edge the scale moves up or down a
			// decade: 9.5 gives 1 to 100 and 1.05 gives 0.1 to 10. An exact power such as 10 gives
			// 10 to 100.
			ValueUnitsPair vup = MeterReading;

			double min = _meter.Range.Minimum;
			double max = _meter.Range.Maximum;
			double upperThreshold;
			double lowerThreshold;
			
			switch (vup.Units)
			{
				case MeasurementUnits.None:
				case MeasurementUnits.Percentage:
					double[] scale 
						= ScalingUtils.Get125ScaledRange(vup.Value, _meterMinimum,
							_meterMaximum);
					min = scale[0];
					max = scale[1];
					break;
				case MeasurementUnits.MicroWatts:
				case MeasurementUnits.MilliWatts:
				case MeasurementUnits.Watts:
				case MeasurementUnits.KiloWatts:
					int down = (int)Math.Floor(Math.Log10(vup.Value));
					int up = (int)Math.Ceiling(Math.Log10(vup.Value));
					min = Math.Pow(10, down);
					max = Math.Pow(10, up);
					// When both decade bounds come out as zero, the maximum is set to 10 so the
					// range stays usable.
					if (min == 0 && max == 0)
					{
						max = 10;
					}
					else
					{
						upperThreshold = max * 0.9;
						lowerThreshold = min * 1.1;
						if (vup.Value >= upperThreshold)
						{
							min = Math.Pow(10, down);
							max = Math.Pow(10, up + 1);
						}
						else if (vup.Value <= lowerThreshold)
						{
							min = Math.Pow(10, down - 1);
							max = Math.Pow(10, up);
						}
					}
					break;
				case MeasurementUnits.DecibelMilliWatts:
				case MeasurementUnits.Decibel:
					// For dB units the scale moves only when the value comes within 2 of an edge,
					// and it moves to multiples of 10. Example: range -30 to 0 with value -1 gives
					// lower -1, upper 0, so the new range is -10 to 10. Values inside the
					// thresholds leave the range unchanged.
					upperThreshold = _meter.Range.Maximum - 2;
					lowerThreshold = _meter.Range.Minimum + 2;
					int lower = (int)Math.Floor(vup.Value / 10);
					int upper = (int)Math.Ceiling(vup.Value / 10);
					if (vup.Value >= upperThreshold)
					{
						min = 10 * lower;
						max = 10 * (upper + 1);
					}
					else if (vup.Value <= lowerThreshold)
					{
						min = 10 * (lower - 1);
						max = 10 * upper;
					}
					break;
			}

			// An inverted or empty range is never applied; the meter keeps its previous range
			// instead.
			if (min < max)
			{
				_meter.Range = new Range(min, max);
			}

			// The stored limits are reapplied so the red fills track the new range; a null stored
			// limit returns early in UpdateLimit.
			UpdateLimit(_currentLowerLimit);
			UpdateLimit(_currentUpperLimit);
		}

		/// <summary>
		/// Set the scale on the primary meter.
		/// </summary>
		/// <param name="min">The minimum value for the scale.</param>
		/// <param name="max">The maximum value for the scale.</param>
		public override void SetMeterScale(double min, double max)
		{
			base.SetMeterScale(min, max);
			// The same guard as in AutoScaleMeter: the base is updated, but the meter ignores min
			// not below max.
			if (min < max)
			{
				_meter.Range = new Range(min, max);
			}
		}

		/// <summary>
		/// Sets the limit on the meter if the limit is for the current
		/// measurement.
		/// </summary>
		/// <param name="limit">The SensorLimit object.</param>
		public override void UpdateLimit(SensorLimit limit)
		{
			base.UpdateLimit(limit);

			if (limit == null)
			{
				return;
			}

			// A limit for another measurement clears the stored limit of that type and hides its
			// fill, so a stale band never stays on the meter.
			if (limit.Measurement != CurrentMeasurement)
			{
				switch (limit.LimitType)
				{
					case SensorLimit.SensorLimitType.Lower:
						_currentLowerLimit = null;
						_lowerLimitFill.Visible = false;
						break;
					case SensorLimit.SensorLimitType.Upper:
						_currentUpperLimit = null;
						_upperLimitFill.Visible = false;
						break;
					default:
						break;
				}
				return;
			}

			ScaleRangeFill fill = null;
			NationalInstruments.UI.Range range = null;
			double limitValue = 0;

			// Convert limit scale to same units as the display.
			limitValue = PowerSensorCalculator.Coerce(limit.Value, limit.Units,
				_units);

			// Example: range 0 to 10 with a lower limit of 2 fills 0 to 2. A limit at or below the
			// minimum hides the fill and leaves the stored limit set, so a later rescale can show
			// it again.
			switch (limit.LimitType)
			{
				case SensorLimit.SensorLimitType.Lower:
					_currentLowerLimit = limit;
					fill = _lowerLimitFill;
					if (_meter.Range.Minimum < limitValue)
					{
						range = new NationalInstruments.UI.Range(_meter.Range.Minimum,
							limitValue);
					}
					else
					{
						fill.Visible = false;
						return;
					}
					break;
				case SensorLimit.SensorLimitType.Upper:
					_currentUpperLimit = limit;
					fill = _upperLimitFill;
					if (limitValue < _meter.Range.Maximum)
					{
						range = new NationalInstruments.UI.Range(limitValue,
							_meter.Range.Maximum);
					}
					else
					{
						fill.Visible = false;
						return;
					}
					break;
			}
			fill.Range = range;
			// A disabled limit keeps its computed range but stays hidden.
			fill.Visible = limit.Enabled;
		}

    }
}

/*
 * A Windows Forms window for driving a simulated power sensor by hand. On each timer tick, the two
 * knobs are added into one reading in the unit picked from the drop-down. That reading is
 * converted to watts and packed into a SensorRecord with the checkbox flags and fixed values, then
 * pushed to the sensor given to the second constructor. The chosen unit is kept in _units and also
 * sets the coarse knob's range.
 */
namespace DALVETO.UI.Forms
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using DALVETO.Sensor;
    using DALVETO.Sensor.Math;

    public class frmSensorSimulator : Form
    {
        private System.ComponentModel.IContainer components;
        private NationalInstruments.UI.WindowsForms.Knob majorKnob;
        private TableLayoutPanel tableLayoutPanel1;
        private Label lblValue;
        private Panel panel1;
        private ComboBox cbUnits;
        private Timer DataTimer;
        private Panel panel2;
        private CheckBox cbLowVoltageFlag;
        private CheckBox cbTempChangeFlag;
        private CheckBox cbVoltageErrorFlag;
        private NationalInstruments.UI.WindowsForms.Knob minorKnob;

        private ISimulatablePowerSensor _sensor;
        private MeasurementUnits _units;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSensorSimulator));
            this.majorKnob = new NationalInstruments.UI.WindowsForms.Knob();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.lblValue = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.cbUnits = new System.Windows.Forms.ComboBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.minorKnob = new NationalInstruments.UI.WindowsForms.Knob();
            this.cbLowVoltageFlag = new System.Windows.Forms.CheckBox();
            this.cbTempChangeFlag = new System.Windows.Forms.CheckBox();
            this.cbVoltageErrorFlag = new System.Windows.Forms.CheckBox();
            this.DataTimer = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.majorKnob)).BeginInit();
            this.tableLayoutPanel1.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.minorKnob)).BeginInit();
            this.SuspendLayout();
            // 
            // majorKnob
            // 
            this.majorKnob.DialColor = System.Drawing.Color.Silver;
            resources.ApplyResources(this.majorKnob, "majorKnob");
            this.majorKnob.KnobStyle = NationalInstruments.UI.KnobStyle.FlatWithThinNeedle;
            this.majorKnob.Name = "majorKnob";
            this.majorKnob.PointerColor = System.Drawing.Color.Gray;
            this.majorKnob.Range = new NationalInstruments.UI.Range(0D, 1000D);
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.lblValue, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.majorKnob, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.panel2, 1, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // lblValue
            // 
            this.lblValue.BackColor = System.Drawing.Color.DimGray;
            this.lblValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            resources.ApplyResources(this.lblValue, "lblValue");
            this.lblValue.ForeColor = System.Drawing.Color.Lime;
            this.lblValue.Name = "lblValue";
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.cbUnits);
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // cbUnits
            // 
            resources.ApplyResources(this.cbUnits, "cbUnits");
            this.cbUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbUnits.FormattingEnabled = true;
            this.cbUnits.Items.AddRange(new object[] {
            resources.GetString("cbUnits.Items"),
            resources.GetString("cbUnits.Items1"),
            resources.GetString("cbUnits.Items2"),
            resources.GetString("cbUnits.Items3"),
            resources.GetString("cbUnits.Items4")});
            this.cbUnits.Name = "cbUnits";
            this.cbUnits.SelectedIndexChanged += new System.EventHandler(this.cbUnits_SelectedIndexChanged);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.minorKnob);
            this.panel2.Controls.Add(this.cbLowVoltageFlag);
            this.panel2.Controls.Add(this.cbTempChangeFlag);
            this.panel2.Controls.Add(this.cbVoltageErrorFlag);
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Name = "panel2";
            // 
            // minorKnob
            // 
            resources.ApplyResources(this.minorKnob, "minorKnob");
            this.minorKnob.CoercionInterval = 0.01D;
            this.minorKnob.DialColor = System.Drawing.Color.Silver;
            this.minorKnob.KnobStyle = NationalInstruments.UI.KnobStyle.FlatWithThinNeedle;
            this.minorKnob.MajorDivisions.Interval = 0.25D;
            this.minorKnob.MinorDivisions.Interval = 0.125D;
            this.minorKnob.Name = "minorKnob";
            this.minorKnob.PointerColor = System.Drawing.Color.Gray;
            this.minorKnob.Range = new NationalInstruments.UI.Range(0D, 1D);
            // 
            // cbLowVoltageFlag
            // 
            resources.ApplyResources(this.cbLowVoltageFlag, "cbLowVoltageFlag");
            this.cbLowVoltageFlag.Name = "cbLowVoltageFlag";
            this.cbLowVoltageFlag.UseVisualStyleBackColor = true;
            // 
            // cbTempChangeFlag
            // 
            resources.ApplyResources(this.cbTempChangeFlag, "cbTempChangeFlag");
            this.cbTempChangeFlag.Name = "cbTempChangeFlag";
            this.cbTempChangeFlag.UseVisualStyleBackColor = true;
            // 
            // cbVoltageErrorFlag
            // 
            resources.ApplyResources(this.cbVoltageErrorFlag, "cbVoltageErrorFlag");
            this.cbVoltageErrorFlag.Name = "cbVoltageErrorFlag";
            this.cbVoltageErrorFlag.UseVisualStyleBackColor = true;
            // 
            // DataTimer
            // 
            this.DataTimer.Enabled = true;
            this.DataTimer.Tick += new System.EventHandler(this.DataTimer_Tick);
            // 
            // frmSensorSimulator
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ControlBox = false;
            this.Controls.Add(this.tableLayoutPanel1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmSensorSimulator";
            ((System.ComponentModel.ISupportInitialize)(this.majorKnob)).EndInit();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.minorKnob)).EndInit();
            this.ResumeLayout(false);

        }

        public frmSensorSimulator()
        {
            InitializeComponent();
            _units = MeasurementUnits.MicroWatts;
            // SelectedIndex starts at -1, so this raises SelectedIndexChanged, which overwrites
            // _units from the first item and sets the knob range.
            cbUnits.SelectedIndex = 0;
        }

        public frmSensorSimulator(ISimulatablePowerSensor sensor)
            : this()
        {
            _sensor = sensor;
            this.Text = _sensor.Model + " Sensor Simulator";
        }

        private void cbUnits_SelectedIndexChanged(object sender, EventArgs e)
        {
            _units = (MeasurementUnits)EnumUtils.Parse(typeof(MeasurementUnits), cbUnits.SelectedItem.ToString());
            // dBm readings can be negative, so the coarse knob spans -100 to 100; every other unit
            // uses 0 to 1000.
            if (_units == MeasurementUnits.DecibelMilliWatts)
            {
                majorKnob.Range = new NationalInstruments.UI.Range(-100, 100);
            }
            else
            {
                majorKnob.Range = new NationalInstruments.UI.Range(0, 1000);
            }
            this.majorKnob.Focus();
        }

        private void DataTimer_Tick(object sender, EventArgs e)
        {
            SensorRecord data = new SensorRecord();

            // The coarse and fine knobs add up, e.g. 250 + 0.37 gives 250.37 in the selected unit.
            double value = this.majorKnob.Value + this.minorKnob.Value;
            double watts = PowerSensorCalculator.CoerceToWatts(value, _units);

            Random rnd = new Random();

            data.ForwardPower = watts;
            // Reflected power falls between 0 and 1% of forward, e.g. up to 0.02 W for 2 W
            // forward.
            data.ReflectedPower = watts * 0.01 * rnd.NextDouble();

            // Bit 0x01 is low voltage, 0x02 is voltage error and 0x04 is temperature change, so
            // all three checked gives 0x07.
            byte flags = 0x00;
            flags |= (byte)(cbLowVoltageFlag.Checked ? 0x01 : 0x00);
            flags |= (byte)(cbVoltageErrorFlag.Checked ? 0x02 : 0x00);
            flags |= (byte)(cbTempChangeFlag.Checked ? 0x04 : 0x00);
            data.Flags = flags;

            data.Temperature = 23.0;
            data.CCDF = 10.0;
            data.Crest = 20.0;
            data.PeakPower = 5.6;
            data.PositivePeakPower = 9.2;
            data.NegativePeakPower = 1.56;
            data.DutyCycle = 90.0;
            // Burst is forward power divided by the duty fraction: at 90%, 0.9 W forward gives 1
            // W.
            data.Burst = data.ForwardPower / (data.DutyCycle / 100.0);

            _sensor.SetData(data);

            // The label shows the knob reading in the chosen unit, not the converted watts.
            lblValue.Text = string.Format("{0:0.00} {1}", value, EnumUtils.GetDescription(_units));
        }
    }
}

/*
 * Lets the user pick a measurement that the session's sensor type supports, a limit type, a value,
 * and units valid for that measurement. It writes the limit into the session configuration when OK
 * closes the dialog. Choosing a measurement refills the units list. Parsing and the write both
 * happen in the closing handler, so cancelling leaves the configuration untouched.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Session;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Adds a lower or upper limit on one of the sensor's measurements to the session (an existing
    /// limit of that kind is replaced).
    /// </summary>
    public class dlgAddLimit : Form
    {
        private Label label1;
        private ComboBox cbMeasurement;
        private Label label2;
        private ComboBox cbLimitType;
        private Label label3;
        private TextBox txtValue;
        private ComboBox cbUnits;
        private Button btnOK;
        private Button btnCancel;

        private SessionConfiguration _sessionConfig;

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.cbMeasurement = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cbLimitType = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.txtValue = new System.Windows.Forms.TextBox();
            this.cbUnits = new System.Windows.Forms.ComboBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(12, 15);
            this.label1.Size = new System.Drawing.Size(90, 16);
            this.label1.Text = "Measurement:";
            // 
            // cbMeasurement
            // 
            this.cbMeasurement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbMeasurement.Location = new System.Drawing.Point(105, 12);
            this.cbMeasurement.Size = new System.Drawing.Size(200, 21);
            this.cbMeasurement.SelectedIndexChanged += new System.EventHandler(this.cbMeasurement_SelectedIndexChanged);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(12, 45);
            this.label2.Size = new System.Drawing.Size(90, 16);
            this.label2.Text = "Limit:";
            // 
            // cbLimitType
            // 
            this.cbLimitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbLimitType.Location = new System.Drawing.Point(105, 42);
            this.cbLimitType.Size = new System.Drawing.Size(200, 21);
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(12, 75);
            this.label3.Size = new System.Drawing.Size(90, 16);
            this.label3.Text = "Value:";
            // 
            // txtValue
            // 
            this.txtValue.Location = new System.Drawing.Point(105, 72);
            this.txtValue.Size = new System.Drawing.Size(120, 20);
            // 
            // cbUnits
            // 
            this.cbUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbUnits.Location = new System.Drawing.Point(231, 72);
            this.cbUnits.Size = new System.Drawing.Size(74, 21);
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(149, 106);
            this.btnOK.Size = new System.Drawing.Size(75, 26);
            this.btnOK.Text = "OK";
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(230, 106);
            this.btnCancel.Size = new System.Drawing.Size(75, 26);
            this.btnCancel.Text = "Cancel";
            // 
            // dlgAddLimit
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(317, 144);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.cbMeasurement);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.cbLimitType);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtValue);
            this.Controls.Add(this.cbUnits);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "dlgAddLimit";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add Limit";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.dlgAddLimit_FormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public dlgAddLimit(ref SessionConfiguration sessionConfig)
        {
            InitializeComponent();
            _sessionConfig = sessionConfig;

            foreach (Measurement measurement in SensorDatabase.GetSensorCapabilities(_sessionConfig.SensorType).Measurements)
            {
                cbMeasurement.Items.Add(new EnumWrapper(measurement));
            }
            foreach (SensorLimit.SensorLimitType limitType in Enum.GetValues(typeof(SensorLimit.SensorLimitType)))
            {
                cbLimitType.Items.Add(new EnumWrapper(limitType));
            }
            // Selecting the first measurement fires the handler hooked up in InitializeComponent,
            // which fills the units list. With no measurements, the units list stays empty.
            if (cbMeasurement.Items.Count > 0)
            {
                cbMeasurement.SelectedIndex = 0;
            }
            cbLimitType.SelectedIndex = 0;
        }

        private void cbMeasurement_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Only the units the chosen measurement can be given in are offered.
            cbUnits.Items.Clear();
            foreach (MeasurementUnits units in MeasurementUtils.GetPossibleUnits((Measurement)((EnumWrapper)cbMeasurement.SelectedItem).Value))
            {
                cbUnits.Items.Add(new EnumWrapper(units));
            }
            cbUnits.SelectedIndex = 0;
        }

        private void dlgAddLimit_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only an OK close is checked and applied; any other close passes straight through.
            if (this.DialogResult != DialogResult.OK)
            {
                return;
            }

            // A value that can't be read keeps the dialog open.
            double value;
            // A null measurement covers a sensor with no measurements. The text is parsed in the
            // user's culture first, then with NumberStyles.Any in the program's math culture, and
            // value holds whichever parse succeeds.
            if (cbMeasurement.SelectedItem == null ||
                (!double.TryParse(txtValue.Text.Trim(), NumberStyles.Float, CultureInfo.CurrentCulture, out value) &&
                 !double.TryParse(txtValue.Text.Trim(), NumberStyles.Any, Constants.MATH_CULTURE, out value)))
            {
                MessageBox.Show(this, ResourceManager.GetString("InputInvalidFormat.Text"),
                    ResourceManager.GetString("InputInvalidFormat.Caption"),
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                // Cancelling the close keeps the dialog open so the user can correct the value.
                e.Cancel = true;
                return;
            }

            // This point is reached only on OK with a parsed value. The selected items are
            // unwrapped from EnumWrapper back to their enum types, and the value is passed in the
            // units chosen in cbUnits.
            _sessionConfig.SetSensorLimit((Measurement)((EnumWrapper)cbMeasurement.SelectedItem).Value,
                (SensorLimit.SensorLimitType)((EnumWrapper)cbLimitType.SelectedItem).Value,
                (MeasurementUnits)((EnumWrapper)cbUnits.SelectedItem).Value,
                value, true);
        }
    }
}

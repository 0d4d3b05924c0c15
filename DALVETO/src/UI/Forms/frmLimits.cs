/*
 * Edits the sensor limits of a session configuration through a grid bound to a DataTable.
 * PopulateLimitsTable rebuilds the table from _sessionConfig.Limits when the form is shown and
 * after each add or remove. Edits to Enabled and Value stay in the table until OK writes every row
 * back with SetSensorLimit. A Value edit passes through CellValidating, which parses a number and
 * an optional unit into _validatedValue, then CellValidated, which converts it to the row's units
 * and rewrites the cell.
 */
using System;
using System.Data;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;

namespace DALVETO.UI.Forms
{
    public partial class frmLimits : Form
    {
        /// <summary>
        /// Column order is Enabled, Measurement, LimitType, Units, Value; the handlers reach Units
        /// and Value by indexes 3 and 4, so this order must match the grid's columns.
        /// </summary>
        DataTable                   _limitsTable;
        SessionConfiguration        _sessionConfig;

        /// <summary>
        /// Carries the parsed input from CellValidating to CellValidated; null marks a failed
        /// parse.
        /// </summary>
        ValueUnitsPair              _validatedValue;

        public frmLimits(ref SessionConfiguration sessionConfig)
        {
            InitializeComponent();

            this._sessionConfig = sessionConfig;

            // initialize user grid table
            //
            _limitsTable = new DataTable("Limits");
            DataColumn column;

            column = new DataColumn("Enabled", typeof(bool));
            _limitsTable.Columns.Add(column);

            // Enum columns hold EnumWrapper objects, and every reader casts .Value back to the
            // enum type.
            column = new DataColumn("Measurement", typeof(EnumWrapper));
            _limitsTable.Columns.Add(column);

            column = new DataColumn("LimitType", typeof(EnumWrapper));
            _limitsTable.Columns.Add(column);

            column = new DataColumn("Units", typeof(EnumWrapper));
            _limitsTable.Columns.Add(column);

            // Value is text so a cell can briefly hold a typed unit suffix; readers turn it back
            // into a number with double.Parse.
            column = new DataColumn("Value", typeof(string));
            _limitsTable.Columns.Add(column);

            dgLimits.DataSource = _limitsTable;
        }

        private void frmLimits_Shown(object sender, EventArgs e)
        {
            PopulateLimitsTable();
        }

        private void dgLimits_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            // Only the Value column (index 4) is checked; other cells pass unchanged.
            if(e.ColumnIndex != 4)
                return;

            string text = e.FormattedValue.ToString();
            _validatedValue = new ValueUnitsPair();
            try
            {
                // verify that the input string contains a number and, optionally, a unit
                string[] parts = text.Split();
                double value = 0;
                // The current culture is tried first, then Constants.MATH_CULTURE with the looser
                // NumberStyles.Any.
                if(double.TryParse(parts[0].Trim(), System.Globalization.NumberStyles.Float,
                            System.Globalization.CultureInfo.CurrentCulture, out value))
                    _validatedValue.Value = value;
                else if(double.TryParse(parts[0].Trim(), System.Globalization.NumberStyles.Any,
                            Constants.MATH_CULTURE, out value))
                    _validatedValue.Value = value;
                else
                    throw new ArgumentException("Invalid input format");

                // A second word is read as a MeasurementUnits name; any failure here lands in the
                // catch.
                if(parts.Length > 1)
                    _validatedValue.Units = (MeasurementUnits)EnumUtils.Parse(typeof(MeasurementUnits), parts[1].Trim());
                // With no usable unit typed, the number is taken to be in the row's own units.
                if(_validatedValue.Units == MeasurementUnits.None)
                    _validatedValue.Units = (MeasurementUnits)((EnumWrapper)((DataRowView)dgLimits.CurrentRow.DataBoundItem).
                        Row["Units"]).Value;
            }
            catch
            {
                // Cancelling keeps the edit open, so the user must correct the text or leave the
                // cell another way.
                MessageBox.Show(this, ResourceManager.GetString("InputInvalidFormat.Text"), 
                    ResourceManager.GetString("InputInvalidFormat.Caption"), 
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                _validatedValue = null;
                e.Cancel = true;
            }
        }

        private void dgLimits_CellValidated(object sender, DataGridViewCellEventArgs e)
        {
            if(e.ColumnIndex != 4)
                return;

            if(_validatedValue != null)
            {
                // force rounding on input value
                //
                MeasurementUnits units = (MeasurementUnits)((EnumWrapper)((DataRowView)dgLimits.CurrentRow.DataBoundItem).
                    Row["Units"]).Value;
                // Converts the typed value from its units to the row's units, so the stored text
                // is always in the row's units.
                dgLimits.CurrentRow.Cells[e.ColumnIndex].Value = PowerSensorCalculator.Coerce(
                    		    _validatedValue.Value, _validatedValue.Units, units).ToString();
                    
                UpdateValueCellToolTip(e.RowIndex);
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            // Every row is written, changed or not; the stored text is parsed with the current
            // culture.
            foreach(DataRow row in _limitsTable.Rows)
            {
                _sessionConfig.SetSensorLimit((Measurement)((EnumWrapper)row["Measurement"]).Value,
                    (SensorLimit.SensorLimitType)((EnumWrapper)row["LimitType"]).Value,
                    (MeasurementUnits)((EnumWrapper)row["Units"]).Value,
                    double.Parse(row["Value"].ToString()), (bool)row["Enabled"]);
            }

            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmLimits_Load(object sender, EventArgs e)
        {

        }

        private void btnAddLimit_Click(object sender, EventArgs e)
        {
            // The add dialog gets the same configuration, and the grid is rebuilt afterwards
            // whatever the dialog returned.
            dlgAddLimit addLimit = new dlgAddLimit(ref _sessionConfig);
            addLimit.ShowDialog(this);

            PopulateLimitsTable();
        }

        private void btnRemoveLimit_Click(object sender, EventArgs e)
        {
            // MultiSelect is off, so this loop sees at most one row; each removal needs a Yes
            // answer.
            foreach(DataGridViewRow row in dgLimits.SelectedRows)
            {
                SensorLimit.SensorLimitType type = (SensorLimit.SensorLimitType)((EnumWrapper)((DataRowView)row.DataBoundItem).
                    Row["LimitType"]).Value;
                Measurement measurement = (Measurement)((EnumWrapper)((DataRowView)row.DataBoundItem).
                    Row["Measurement"]).Value;

                DialogResult result = MessageBox.Show(this,
                    string.Format(ResourceManager.GetString("RemoveLimit.Text"),
                    ResourceManager.GetString(type.ToString() + "Limit.Text"),
                    EnumUtils.GetLongDescription(measurement)),
                    ResourceManager.GetString("RemoveLimit.Caption"), MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                if(result == DialogResult.Yes)
                    _sessionConfig.RemoveSensorLimit(measurement, type);
            }

            PopulateLimitsTable();
        }

        private void PopulateLimitsTable()
        {
            // Clear drops the rows but keeps the columns built in the constructor.
            _limitsTable.Clear();

            foreach(SensorLimit limit in _sessionConfig.Limits)
            {
                DataRow row = _limitsTable.NewRow();
                row.ItemArray = new object[]
                {
                    limit.Enabled,
                    new EnumWrapper(limit.Measurement),
                    new EnumWrapper(limit.LimitType),
                    new EnumWrapper(limit.Units),
                    limit.Value
                };
                _limitsTable.Rows.Add(row);
            }

            dgLimits.DataSource = _limitsTable;

            // set default tooltips
            //
            for(int index = 0; index < dgLimits.Rows.Count; index++)
                UpdateValueCellToolTip(index);
        }

        /// <summary>
        /// The tooltip shows the row's Value (column 4) in its Units (column 3), passed through
        /// PowerSensorCalculator.Scale.
        /// </summary>
        private void UpdateValueCellToolTip(int rowIndex)
        {
            ValueUnitsPair valueUnits = new ValueUnitsPair();
            valueUnits.Value = double.Parse(((DataRowView)dgLimits.Rows[rowIndex].DataBoundItem).Row[4].
                ToString());
            valueUnits.Units = (MeasurementUnits)((EnumWrapper)((DataRowView)dgLimits.Rows[rowIndex].DataBoundItem).
                Row[3]).Value;

            string tip = PowerSensorCalculator.Scale(valueUnits).ToString();
            dgLimits.Rows[rowIndex].Cells[4].ToolTipText = tip;
        }
    }
}

namespace DALVETO.UI.Forms
{
    partial class frmLimits
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if(disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLimits));
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.dgLimits = new System.Windows.Forms.DataGridView();
            this.btnAddLimit = new System.Windows.Forms.Button();
            this.btnRemoveLimit = new System.Windows.Forms.Button();
            this.dgEnabledColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dgMeasurementColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgLimitTypeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgUnitsColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgValueColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dgLimits)).BeginInit();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // dgLimits
            // 
            this.dgLimits.AllowUserToAddRows = false;
            this.dgLimits.AllowUserToDeleteRows = false;
            this.dgLimits.AllowUserToResizeColumns = false;
            this.dgLimits.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dgLimits, "dgLimits");
            this.dgLimits.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgLimits.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgLimits.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgEnabledColumn,
            this.dgMeasurementColumn,
            this.dgLimitTypeColumn,
            this.dgUnitsColumn,
            this.dgValueColumn});
            this.dgLimits.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.dgLimits.MultiSelect = false;
            this.dgLimits.Name = "dgLimits";
            this.dgLimits.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgLimits.CellValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgLimits_CellValidated);
            this.dgLimits.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.dgLimits_CellValidating);
            // 
            // btnAddLimit
            // 
            resources.ApplyResources(this.btnAddLimit, "btnAddLimit");
            this.btnAddLimit.Name = "btnAddLimit";
            this.btnAddLimit.UseVisualStyleBackColor = true;
            this.btnAddLimit.Click += new System.EventHandler(this.btnAddLimit_Click);
            // 
            // btnRemoveLimit
            // 
            resources.ApplyResources(this.btnRemoveLimit, "btnRemoveLimit");
            this.btnRemoveLimit.Name = "btnRemoveLimit";
            this.btnRemoveLimit.UseVisualStyleBackColor = true;
            this.btnRemoveLimit.Click += new System.EventHandler(this.btnRemoveLimit_Click);
            // 
            // dgEnabledColumn
            // 
            this.dgEnabledColumn.DataPropertyName = "Enabled";
            resources.ApplyResources(this.dgEnabledColumn, "dgEnabledColumn");
            this.dgEnabledColumn.Name = "dgEnabledColumn";
            // 
            // dgMeasurementColumn
            // 
            this.dgMeasurementColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            this.dgMeasurementColumn.DataPropertyName = "Measurement";
            resources.ApplyResources(this.dgMeasurementColumn, "dgMeasurementColumn");
            this.dgMeasurementColumn.Name = "dgMeasurementColumn";
            this.dgMeasurementColumn.ReadOnly = true;
            this.dgMeasurementColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.dgMeasurementColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dgLimitTypeColumn
            // 
            this.dgLimitTypeColumn.DataPropertyName = "LimitType";
            resources.ApplyResources(this.dgLimitTypeColumn, "dgLimitTypeColumn");
            this.dgLimitTypeColumn.Name = "dgLimitTypeColumn";
            this.dgLimitTypeColumn.ReadOnly = true;
            this.dgLimitTypeColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.dgLimitTypeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dgUnitsColumn
            // 
            this.dgUnitsColumn.DataPropertyName = "Units";
            resources.ApplyResources(this.dgUnitsColumn, "dgUnitsColumn");
            this.dgUnitsColumn.Name = "dgUnitsColumn";
            this.dgUnitsColumn.ReadOnly = true;
            this.dgUnitsColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dgValueColumn
            // 
            this.dgValueColumn.DataPropertyName = "Value";
            resources.ApplyResources(this.dgValueColumn, "dgValueColumn");
            this.dgValueColumn.Name = "dgValueColumn";
            this.dgValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // frmLimits
            // 
            this.AcceptButton = this.btnOK;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.btnRemoveLimit);
            this.Controls.Add(this.btnAddLimit);
            this.Controls.Add(this.dgLimits);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmLimits";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.frmLimits_Load);
            this.Shown += new System.EventHandler(this.frmLimits_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.dgLimits)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.DataGridView dgLimits;
        private System.Windows.Forms.Button btnAddLimit;
        private System.Windows.Forms.Button btnRemoveLimit;
        private System.Windows.Forms.DataGridViewCheckBoxColumn dgEnabledColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgMeasurementColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgLimitTypeColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgUnitsColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgValueColumn;
    }
}

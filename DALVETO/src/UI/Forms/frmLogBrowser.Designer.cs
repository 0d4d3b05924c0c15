namespace DALVETO.UI.Forms
{
    partial class frmLogBrowser
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLogBrowser));
            this.btnOpen = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.dgLogFiles = new System.Windows.Forms.DataGridView();
            this.dgNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgTypeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSensorColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSerialNumberColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDateCreatedColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSensorLogColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.label1 = new System.Windows.Forms.Label();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.txtLogFolder = new System.Windows.Forms.TextBox();
            this.LogFolderBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
            this.label2 = new System.Windows.Forms.Label();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.LogWorker = new System.ComponentModel.BackgroundWorker();
            this.pbLoadingLogs = new System.Windows.Forms.ProgressBar();
            ((System.ComponentModel.ISupportInitialize)(this.dgLogFiles)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOpen
            // 
            resources.ApplyResources(this.btnOpen, "btnOpen");
            this.btnOpen.Name = "btnOpen";
            this.btnOpen.UseVisualStyleBackColor = true;
            this.btnOpen.Click += new System.EventHandler(this.btnOpen_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // dgLogFiles
            // 
            this.dgLogFiles.AllowUserToAddRows = false;
            this.dgLogFiles.AllowUserToDeleteRows = false;
            this.dgLogFiles.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dgLogFiles, "dgLogFiles");
            this.dgLogFiles.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgLogFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgLogFiles.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgNameColumn,
            this.dgTypeColumn,
            this.dgSensorColumn,
            this.dgSerialNumberColumn,
            this.dgDateCreatedColumn,
            this.dgSensorLogColumn});
            this.dgLogFiles.Name = "dgLogFiles";
            this.dgLogFiles.ReadOnly = true;
            this.dgLogFiles.RowHeadersVisible = false;
            this.dgLogFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgLogFiles.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgLogFiles_CellDoubleClick);
            // 
            // dgNameColumn
            // 
            this.dgNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            this.dgNameColumn.DataPropertyName = "Name";
            resources.ApplyResources(this.dgNameColumn, "dgNameColumn");
            this.dgNameColumn.Name = "dgNameColumn";
            this.dgNameColumn.ReadOnly = true;
            this.dgNameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dgTypeColumn
            // 
            this.dgTypeColumn.DataPropertyName = "Type";
            resources.ApplyResources(this.dgTypeColumn, "dgTypeColumn");
            this.dgTypeColumn.Name = "dgTypeColumn";
            this.dgTypeColumn.ReadOnly = true;
            this.dgTypeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dgSensorColumn
            // 
            this.dgSensorColumn.DataPropertyName = "Sensor";
            resources.ApplyResources(this.dgSensorColumn, "dgSensorColumn");
            this.dgSensorColumn.Name = "dgSensorColumn";
            this.dgSensorColumn.ReadOnly = true;
            this.dgSensorColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dgSerialNumberColumn
            // 
            this.dgSerialNumberColumn.DataPropertyName = "SerialNumber";
            resources.ApplyResources(this.dgSerialNumberColumn, "dgSerialNumberColumn");
            this.dgSerialNumberColumn.Name = "dgSerialNumberColumn";
            this.dgSerialNumberColumn.ReadOnly = true;
            this.dgSerialNumberColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dgDateCreatedColumn
            // 
            this.dgDateCreatedColumn.DataPropertyName = "DateCreated";
            resources.ApplyResources(this.dgDateCreatedColumn, "dgDateCreatedColumn");
            this.dgDateCreatedColumn.Name = "dgDateCreatedColumn";
            this.dgDateCreatedColumn.ReadOnly = true;
            this.dgDateCreatedColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dgSensorLogColumn
            // 
            this.dgSensorLogColumn.DataPropertyName = "SensorLog";
            resources.ApplyResources(this.dgSensorLogColumn, "dgSensorLogColumn");
            this.dgSensorLogColumn.Name = "dgSensorLogColumn";
            this.dgSensorLogColumn.ReadOnly = true;
            this.dgSensorLogColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // btnBrowse
            // 
            resources.ApplyResources(this.btnBrowse, "btnBrowse");
            this.btnBrowse.BackColor = System.Drawing.SystemColors.Control;
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.UseVisualStyleBackColor = true;
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // txtLogFolder
            // 
            resources.ApplyResources(this.txtLogFolder, "txtLogFolder");
            this.txtLogFolder.BackColor = System.Drawing.Color.White;
            this.txtLogFolder.Name = "txtLogFolder";
            this.txtLogFolder.ReadOnly = true;
            // 
            // LogFolderBrowserDialog
            // 
            resources.ApplyResources(this.LogFolderBrowserDialog, "LogFolderBrowserDialog");
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // btnRefresh
            // 
            resources.ApplyResources(this.btnRefresh, "btnRefresh");
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.UseVisualStyleBackColor = true;
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // LogWorker
            // 
            this.LogWorker.WorkerReportsProgress = true;
            this.LogWorker.WorkerSupportsCancellation = true;
            this.LogWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.LogWorker_DoWork);
            this.LogWorker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.LogWorker_RunWorkerCompleted);
            this.LogWorker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.LogWorker_ProgressChanged);
            // 
            // pbLoadingLogs
            // 
            resources.ApplyResources(this.pbLoadingLogs, "pbLoadingLogs");
            this.pbLoadingLogs.MarqueeAnimationSpeed = 75;
            this.pbLoadingLogs.Name = "pbLoadingLogs";
            this.pbLoadingLogs.Style = System.Windows.Forms.ProgressBarStyle.Marquee;
            // 
            // frmLogBrowser
            // 
            this.AcceptButton = this.btnOpen;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.pbLoadingLogs);
            this.Controls.Add(this.btnRefresh);
            this.Controls.Add(this.btnBrowse);
            this.Controls.Add(this.txtLogFolder);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.dgLogFiles);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOpen);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmLogBrowser";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Shown += new System.EventHandler(this.frmLogBrowser_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.dgLogFiles)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btnOpen;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.DataGridView dgLogFiles;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button btnBrowse;
        private System.Windows.Forms.TextBox txtLogFolder;
        private System.Windows.Forms.FolderBrowserDialog LogFolderBrowserDialog;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button btnRefresh;
        private System.ComponentModel.BackgroundWorker LogWorker;
        private System.Windows.Forms.ProgressBar pbLoadingLogs;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgNameColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgTypeColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSensorColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSerialNumberColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDateCreatedColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSensorLogColumn;
    }
}

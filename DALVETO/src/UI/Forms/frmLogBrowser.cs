/*
 * Lets the user pick one or more XML sensor logs from a folder and hands back their SensorLog
 * objects. Shown builds the shared table once and binds it to the grid. Browse and Refresh call
 * LoadLogFiles, which clears the table, locks the controls and starts LogWorker. The worker
 * validates each .xml file off the UI thread and passes each valid log through ReportProgress to
 * ProgressChanged, which adds a row. RunWorkerCompleted shows the collected errors and unlocks the
 * controls, and Open copies the selected rows' logs into SelectedSensorLogs before closing with
 * OK.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.IO;
using DALVETO.Sensor.Session;

namespace DALVETO.UI.Forms
{
    public partial class frmLogBrowser : Form
    {
        /// <summary>
        /// Static, so it is shared by every instance of the form: only the first Shown builds and
        /// loads it, and later dialogs rebind the existing rows without rescanning.
        /// </summary>
        private static DataTable _logFilesTable;
        /// <summary>
        /// Folder the worker scans; set on Shown from SessionLogger.LogDirectory or by Browse.
        /// </summary>
        private string _logDirectory;
        private List<SensorLog> _selectedLogFiles;

        public frmLogBrowser()
        {
            InitializeComponent();
            _selectedLogFiles = new List<SensorLog>();
        }

        /// <summary>
        /// Returns the same list instance that btnOpen_Click clears and refills on each Open.
        /// </summary>
        public List<SensorLog> SelectedSensorLogs
        {
            get
            {
                return _selectedLogFiles;
            }
        }

        private void frmLogBrowser_Shown(object sender, EventArgs e)
        { 
            // When the default folder is missing and the table already exists, nothing is bound or
            // loaded, but Browse can still pick another folder.
            if (Directory.Exists(SessionLogger.LogDirectory) == false && _logFilesTable != null)
            {
                return;
            }

            txtLogFolder.Text = _logDirectory = SessionLogger.LogDirectory;

            if (_logFilesTable == null)
            {
                // Define the structure of the table
                _logFilesTable = new DataTable("Log Files");
                _logFilesTable.Columns.Add(new DataColumn("Name"));
                _logFilesTable.Columns.Add(new DataColumn("Type"));
                _logFilesTable.Columns.Add(new DataColumn("Sensor"));
                _logFilesTable.Columns.Add(new DataColumn("SerialNumber"));
                _logFilesTable.Columns.Add(new DataColumn("DateCreated", typeof(DateTime)));
                _logFilesTable.Columns.Add(new DataColumn("SensorLog", typeof(SensorLog)));

                // set the table default to display sorted by date created
                _logFilesTable.DefaultView.Sort = "[DateCreated] DESC";                
                
                // load all logs
                LoadLogFiles(); 
            }

            // data bind the table to the datagridview
            dgLogFiles.DataSource = _logFilesTable;

            this.Refresh();
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            // The dialog always starts at the default log directory, not at the folder currently
            // shown.
            LogFolderBrowserDialog.SelectedPath = SessionLogger.LogDirectory;

            if (LogFolderBrowserDialog.ShowDialog(this) == DialogResult.OK)
            {
                txtLogFolder.Text = _logDirectory = LogFolderBrowserDialog.SelectedPath;
                LoadLogFiles();
            }
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            LoadLogFiles();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        private void dgLogFiles_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Double-click reuses Open, so the same selection rule applies.
            btnOpen.PerformClick();
        }

        private void btnOpen_Click(object sender, EventArgs e)
        {
            _selectedLogFiles.Clear();
            for (int i = 0; i < dgLogFiles.SelectedRows.Count; i++)
            {
                DataGridViewRow row = dgLogFiles.SelectedRows[i];
                // The grid is bound to the table, so each bound item is a DataRowView over one of
                // its rows.
                DataRowView rowData = (DataRowView)row.DataBoundItem;
                _selectedLogFiles.Add((SensorLog)rowData["SensorLog"]);
            }

            // With no selection, the form stays open and DialogResult is left unchanged.
            if (_selectedLogFiles.Count > 0)
            {
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
        }

        private void LogWorker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            // Collects each validator error message in turn; an empty string at the end means
            // nothing failed.
            string failed = "";

            string[] fileNames = Directory.GetFiles(_logDirectory);

            SessionLogValidator validator = new SessionLogValidator();
            SensorLog log;

            // add all new logs
            foreach (string filename in fileNames)
            {
                // Lower-casing makes the extension match case-insensitive; files without it are
                // skipped silently.
                if (filename.ToLower().EndsWith(".xml"))
                {
                    // A fresh instance per file, since Validate takes it by ref and may replace
                    // it; a null result is skipped without an error.
                    log = new SensorLog();
                    if (validator.Validate(filename, ref log) == false)
                    {
                        failed += validator.ErrorMessage;
                    }
                    else if (log != null)
                    {
                        // DoWork runs off the UI thread, so the log is handed to ProgressChanged,
                        // which runs on the UI thread, to add the row there; the percentage is
                        // unused.
                        LogWorker.ReportProgress(0, log);
                    }
                }
            }

            e.Result = failed;
        }

        private void LogWorker_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
        {
            SensorLog log = (SensorLog)e.UserState;

            DataRow newRow = _logFilesTable.NewRow();
            newRow["Name"] = Path.GetFileName(log.Filename);
            newRow["Type"] = log.LogType;
            newRow["Sensor"] = log.SensorType;
            newRow["SerialNumber"] = log.SerialNumber;
            newRow["DateCreated"] = log.CreationDate;
            newRow["SensorLog"] = log;

            _logFilesTable.Rows.Add(newRow);

            // data bind the table to the datagridview
            dgLogFiles.DataSource = _logFilesTable;

            this.Refresh();
        }

        private void LogWorker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            pbLoadingLogs.Visible = false;

            // Error is checked first because reading Result after DoWork threw would itself throw.
            string errors = e.Error != null ? e.Error.Message : e.Result.ToString();

            if (errors.Length > 0)
            {
                frmErrorViewer frm = new frmErrorViewer(errors);
                frm.ShowDialog(this);
            }

            // enable buttons
            btnRefresh.Enabled = true;
            btnOpen.Enabled = true;
            btnBrowse.Enabled = true;
            btnCancel.Enabled = true;

            this.ControlBox = true;
        }

        /// <summary>
        /// Clearing happens before the folder check, so a missing folder leaves an empty grid with
        /// the controls still enabled.
        /// </summary>
        private void LoadLogFiles()
        {
            // clear any existing files and refresh
            _logFilesTable.Clear();

            if (Directory.Exists(_logDirectory) == false)
            {
                return;
            }

            // disable buttons
            btnRefresh.Enabled = false;
            // The controls stay disabled until RunWorkerCompleted, which blocks a second
            // RunWorkerAsync while the worker is busy and blocks closing mid-load.
            btnOpen.Enabled = false;
            btnBrowse.Enabled = false;
            btnCancel.Enabled = false;

            // disable the control close button
            this.ControlBox = false;

            // show the progress bar
            pbLoadingLogs.Visible = true;
            // Returns at once; rows arrive through ProgressChanged as each file validates.
            LogWorker.RunWorkerAsync();
        }
    }
}

/*
 * A modal dialog that lists attached sensor devices whose path no open session holds, and on OK
 * creates and connects a sensor object for each selected row. Load and the Refresh button share
 * one handler that rebuilds the list, and a double-click acts as OK. The closing handler fills the
 * selected list and cancels the close if nothing connected, so the user can pick again. Callers
 * read SelectedSensors after the dialog closes with OK.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Session;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Lists the connected sensors that are not open in a session yet, and connects the ones picked.
    /// </summary>
    public class frmSelectSensor : Form
    {
        private Label label1;
        private ListBox lstSensors;
        private Button btnRefresh;
        private Button btnOK;
        private Button btnCancel;

        private string _sensorType;
        private List<ISensorSession> _openSessions;
        private List<PowerSensor> _selectedSensors;

        /// <summary>
        /// One listed device: the model it was found under and its device path.
        /// </summary>
        private class SensorItem
        {
            public string Model;
            public string DevicePath;

            public override string ToString()
            {
                return Model + "  (" + DevicePath + ")";
            }
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.lstSensors = new System.Windows.Forms.ListBox();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(12, 12);
            this.label1.Size = new System.Drawing.Size(460, 16);
            this.label1.Text = "Connected sensors:";
            // 
            // lstSensors
            // 
            this.lstSensors.Location = new System.Drawing.Point(12, 32);
            this.lstSensors.Size = new System.Drawing.Size(460, 160);
            this.lstSensors.DoubleClick += new System.EventHandler(this.lstSensors_DoubleClick);
            // 
            // btnRefresh
            // 
            this.btnRefresh.Location = new System.Drawing.Point(12, 202);
            this.btnRefresh.Size = new System.Drawing.Size(75, 26);
            this.btnRefresh.Text = "Refresh";
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(316, 202);
            this.btnOK.Size = new System.Drawing.Size(75, 26);
            this.btnOK.Text = "OK";
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(397, 202);
            this.btnCancel.Size = new System.Drawing.Size(75, 26);
            this.btnCancel.Text = "Cancel";
            // 
            // frmSelectSensor
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(484, 240);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lstSensors);
            this.Controls.Add(this.btnRefresh);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmSelectSensor";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Select Sensor";
            this.Load += new System.EventHandler(this.btnRefresh_Click);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmSelectSensor_FormClosing);
            this.ResumeLayout(false);
        }

        public frmSelectSensor(List<ISensorSession> openSessions)
            : this(null, openSessions)
        {
        }

        /// <summary>
        /// With a sensor type only sensors of that type are listed (recalling a saved session), and
        /// only one can be picked.
        /// </summary>
        public frmSelectSensor(string sensorType, List<ISensorSession> openSessions)
        {
            InitializeComponent();
            _sensorType = sensorType;
            _openSessions = openSessions;
            _selectedSensors = new List<PowerSensor>();
            // A null type allows several rows to be picked with Shift or Ctrl; a given type limits
            // the pick to one row.
            lstSensors.SelectionMode = (sensorType == null) ? SelectionMode.MultiExtended : SelectionMode.One;
        }

        /// <summary>
        /// The picked sensors, connected; filled when OK closes the dialog.
        /// </summary>
        public List<PowerSensor> SelectedSensors
        {
            get { return _selectedSensors; }
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            lstSensors.Items.Clear();
            List<string> listedPaths = new List<string>();
            // With a type given, only that one model is queried for devices.
            string[] models = (_sensorType == null) ? SensorDatabase.GetSupportedModels() : new string[] { _sensorType };

            foreach (string model in models)
            {
                // Models sharing a driver may list the same device; it is shown once, under the
                // first model that finds it.
                foreach (string devicePath in PowerSensor.GetDevicePathList(model))
                {
                    // For example, if two models both report path X, only the first model adds it,
                    // and listedPaths then blocks the second.
                    if (!listedPaths.Contains(devicePath) && !IsOpen(devicePath))
                    {
                        listedPaths.Add(devicePath);
                        SensorItem item = new SensorItem();
                        item.Model = model;
                        item.DevicePath = devicePath;
                        lstSensors.Items.Add(item);
                    }
                }
            }

            if (lstSensors.Items.Count > 0)
            {
                // Selecting the first row lets Enter accept at once; with nothing selected, OK
                // would connect nothing and the dialog would stay open.
                lstSensors.SelectedIndex = 0;
            }
        }

        private bool IsOpen(string devicePath)
        {
            foreach (ISensorSession session in _openSessions)
            {
                // Sessions without a sensor are skipped, and paths must match exactly, including
                // case.
                if (session.PowerSensor != null && session.PowerSensor.DevicePath.Equals(devicePath))
                {
                    return true;
                }
            }
            return false;
        }

        private void lstSensors_DoubleClick(object sender, EventArgs e)
        {
            // This goes through btnOK's DialogResult, so the closing handler runs just as it does
            // for the button.
            btnOK.PerformClick();
        }

        private void frmSelectSensor_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Any result other than OK, such as Cancel, Escape or the close box, closes without
            // connecting anything.
            if (this.DialogResult != DialogResult.OK)
            {
                return;
            }

            foreach (SensorItem item in lstSensors.SelectedItems)
            {
                PowerSensor sensor = SensorDatabase.CreatePowerSensor(item.Model, item.DevicePath);
                if (sensor == null)
                {
                    // A model and path for which no sensor object is made are skipped without a
                    // log entry.
                    continue;
                }

                if (sensor.Connect())
                {
                    _selectedSensors.Add(sensor);
                }
                else
                {
                    // A sensor that does not answer is released and left out.
                    Logger.LogErr("Could not connect to the sensor at " + item.DevicePath);
                    sensor.Dispose();
                }
            }

            // With no sensor connected, the dialog stays open.
            if (_selectedSensors.Count == 0)
            {
                // The cancelled close leaves the list and its selection as they were, so the user
                // can retry or cancel.
                e.Cancel = true;
            }
        }
    }
}

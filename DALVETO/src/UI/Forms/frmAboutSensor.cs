/*
 * Shows a sensor's model, serial number, version, build date and calibration state in read-only
 * labels; Close, Enter and Esc all dismiss it.
 */
using System;
using System.Windows.Forms;
using DALVETO.Sensor;

namespace DALVETO.UI.Forms
{
    public partial class frmAboutSensor : Form
    {
        PowerSensor _sensor;

        public frmAboutSensor(PowerSensor sensor)
        {
            InitializeComponent();

            this._sensor = sensor;

            // Values are copied once here, so later changes to the sensor do not reach an open
            // form.
            lblModel.Text = _sensor.Model;
            lblSerialNumber.Text = _sensor.SerialNumber;
            lblVersion.Text = _sensor.VersionID;
            lblBuildDate.Text = _sensor.VersionBuildDate;
            lblCalibrated.Text = _sensor.IsCalibrated ? "Yes" : "No";
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}

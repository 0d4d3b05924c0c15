using System;
using System.Windows.Forms;
using DALVETO.Sensor.Session;
using DALVETO.Sensor.Math;

namespace DALVETO.UI.Forms
{
    public partial class frmPowerSensor
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPowerSensor));
            this.ClockTimer = new System.Windows.Forms.Timer(this.components);
            this.DataTimer = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // ClockTimer
            // 
            this.ClockTimer.Enabled = true;
            this.ClockTimer.Interval = 1000;
            this.ClockTimer.Tick += new System.EventHandler(this.ClockTimer_Tick);
            // 
            // DataTimer
            // 
            this.DataTimer.Interval = 1000;
            this.DataTimer.Tick += new System.EventHandler(this.DataTimer_Tick);
            // 
            // frmPowerSensor
            // 
            resources.ApplyResources(this, "$this");
            this.Name = "frmPowerSensor";
            this.ShowIcon = false;
            this.Resize += new System.EventHandler(this.frmPowerSensor_Resize);
            this.ResumeLayout(false);

        }
        #endregion

        private System.Windows.Forms.Timer ClockTimer;
        protected System.Windows.Forms.Timer DataTimer;
    }
}

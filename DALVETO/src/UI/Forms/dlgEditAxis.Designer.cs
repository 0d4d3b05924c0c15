namespace DALVETO.UI.Forms
{
    partial class dlgEditAxis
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
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(dlgEditAxis));
            this.gpAxisRange = new System.Windows.Forms.GroupBox();
            this.rdoAutoScale = new System.Windows.Forms.RadioButton();
            this.rdoManual = new System.Windows.Forms.RadioButton();
            this.pnlDecimalFormat = new System.Windows.Forms.Panel();
            this.nudMaximum = new System.Windows.Forms.NumericUpDown();
            this.nudMinimum = new System.Windows.Forms.NumericUpDown();
            this.maxYLabel = new System.Windows.Forms.Label();
            this.minYLabel = new System.Windows.Forms.Label();
            this.pnlElapsedTimeFormat = new System.Windows.Forms.Panel();
            this.pnlMaxTime = new System.Windows.Forms.Panel();
            this.txtMaxHours = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.txtMaxMinutes = new System.Windows.Forms.TextBox();
            this.txtMaxSeconds = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.pnlMinTime = new System.Windows.Forms.Panel();
            this.txtMinHours = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txtMinMinutes = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtMinSeconds = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.btnUpdate = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.gpAxisRange.SuspendLayout();
            this.pnlDecimalFormat.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudMaximum)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudMinimum)).BeginInit();
            this.pnlElapsedTimeFormat.SuspendLayout();
            this.pnlMaxTime.SuspendLayout();
            this.pnlMinTime.SuspendLayout();
            this.SuspendLayout();
            // 
            // gpAxisRange
            // 
            this.gpAxisRange.Controls.Add(this.rdoAutoScale);
            this.gpAxisRange.Controls.Add(this.rdoManual);
            this.gpAxisRange.Controls.Add(this.pnlElapsedTimeFormat);
            this.gpAxisRange.Controls.Add(this.pnlDecimalFormat);
            this.gpAxisRange.FlatStyle = System.Windows.Forms.FlatStyle.System;
            resources.ApplyResources(this.gpAxisRange, "gpAxisRange");
            this.gpAxisRange.Name = "gpAxisRange";
            this.gpAxisRange.TabStop = false;
            // 
            // rdoAutoScale
            // 
            this.rdoAutoScale.Checked = true;
            resources.ApplyResources(this.rdoAutoScale, "rdoAutoScale");
            this.rdoAutoScale.Name = "rdoAutoScale";
            this.rdoAutoScale.TabStop = true;
            this.rdoAutoScale.CheckedChanged += new System.EventHandler(this.rdoAutoScale_CheckedChanged);
            // 
            // rdoManual
            // 
            resources.ApplyResources(this.rdoManual, "rdoManual");
            this.rdoManual.Name = "rdoManual";
            this.rdoManual.CheckedChanged += new System.EventHandler(this.rdoManual_CheckedChanged);
            // 
            // pnlDecimalFormat
            // 
            this.pnlDecimalFormat.Controls.Add(this.nudMaximum);
            this.pnlDecimalFormat.Controls.Add(this.nudMinimum);
            this.pnlDecimalFormat.Controls.Add(this.maxYLabel);
            this.pnlDecimalFormat.Controls.Add(this.minYLabel);
            resources.ApplyResources(this.pnlDecimalFormat, "pnlDecimalFormat");
            this.pnlDecimalFormat.Name = "pnlDecimalFormat";
            // 
            // nudMaximum
            // 
            resources.ApplyResources(this.nudMaximum, "nudMaximum");
            this.nudMaximum.DecimalPlaces = 2;
            this.nudMaximum.Increment = new decimal(new int[] {
            25,
            0,
            0,
            131072});
            this.nudMaximum.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.nudMaximum.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.nudMaximum.Name = "nudMaximum";
            // 
            // nudMinimum
            // 
            resources.ApplyResources(this.nudMinimum, "nudMinimum");
            this.nudMinimum.DecimalPlaces = 2;
            this.nudMinimum.Increment = new decimal(new int[] {
            25,
            0,
            0,
            131072});
            this.nudMinimum.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.nudMinimum.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.nudMinimum.Name = "nudMinimum";
            // 
            // maxYLabel
            // 
            resources.ApplyResources(this.maxYLabel, "maxYLabel");
            this.maxYLabel.Name = "maxYLabel";
            // 
            // minYLabel
            // 
            resources.ApplyResources(this.minYLabel, "minYLabel");
            this.minYLabel.Name = "minYLabel";
            // 
            // pnlElapsedTimeFormat
            // 
            this.pnlElapsedTimeFormat.Controls.Add(this.pnlMaxTime);
            this.pnlElapsedTimeFormat.Controls.Add(this.pnlMinTime);
            this.pnlElapsedTimeFormat.Controls.Add(this.label5);
            this.pnlElapsedTimeFormat.Controls.Add(this.label6);
            resources.ApplyResources(this.pnlElapsedTimeFormat, "pnlElapsedTimeFormat");
            this.pnlElapsedTimeFormat.Name = "pnlElapsedTimeFormat";
            // 
            // pnlMaxTime
            // 
            resources.ApplyResources(this.pnlMaxTime, "pnlMaxTime");
            this.pnlMaxTime.Controls.Add(this.txtMaxHours);
            this.pnlMaxTime.Controls.Add(this.txtMaxMinutes);
            this.pnlMaxTime.Controls.Add(this.txtMaxSeconds);
            this.pnlMaxTime.Controls.Add(this.label4);
            this.pnlMaxTime.Controls.Add(this.label3);
            this.pnlMaxTime.Name = "pnlMaxTime";
            // 
            // txtMaxHours
            // 
            resources.ApplyResources(this.txtMaxHours, "txtMaxHours");
            this.txtMaxHours.Name = "txtMaxHours";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // txtMaxMinutes
            // 
            resources.ApplyResources(this.txtMaxMinutes, "txtMaxMinutes");
            this.txtMaxMinutes.Name = "txtMaxMinutes";
            // 
            // txtMaxSeconds
            // 
            resources.ApplyResources(this.txtMaxSeconds, "txtMaxSeconds");
            this.txtMaxSeconds.Name = "txtMaxSeconds";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // pnlMinTime
            // 
            resources.ApplyResources(this.pnlMinTime, "pnlMinTime");
            this.pnlMinTime.Controls.Add(this.txtMinHours);
            this.pnlMinTime.Controls.Add(this.txtMinMinutes);
            this.pnlMinTime.Controls.Add(this.txtMinSeconds);
            this.pnlMinTime.Controls.Add(this.label1);
            this.pnlMinTime.Controls.Add(this.label2);
            this.pnlMinTime.Name = "pnlMinTime";
            // 
            // txtMinHours
            // 
            resources.ApplyResources(this.txtMinHours, "txtMinHours");
            this.txtMinHours.Name = "txtMinHours";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // txtMinMinutes
            // 
            resources.ApplyResources(this.txtMinMinutes, "txtMinMinutes");
            this.txtMinMinutes.Name = "txtMinMinutes";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // txtMinSeconds
            // 
            resources.ApplyResources(this.txtMinSeconds, "txtMinSeconds");
            this.txtMinSeconds.Name = "txtMinSeconds";
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // btnUpdate
            // 
            resources.ApplyResources(this.btnUpdate, "btnUpdate");
            this.btnUpdate.Name = "btnUpdate";
            this.btnUpdate.UseVisualStyleBackColor = true;
            this.btnUpdate.Click += new System.EventHandler(this.btnUpdate_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // dlgEditAxis
            // 
            this.AcceptButton = this.btnUpdate;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnUpdate);
            this.Controls.Add(this.gpAxisRange);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "dlgEditAxis";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.dlgEditAxis_Load);
            this.gpAxisRange.ResumeLayout(false);
            this.pnlDecimalFormat.ResumeLayout(false);
            this.pnlDecimalFormat.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudMaximum)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudMinimum)).EndInit();
            this.pnlElapsedTimeFormat.ResumeLayout(false);
            this.pnlElapsedTimeFormat.PerformLayout();
            this.pnlMaxTime.ResumeLayout(false);
            this.pnlMaxTime.PerformLayout();
            this.pnlMinTime.ResumeLayout(false);
            this.pnlMinTime.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox gpAxisRange;
        private System.Windows.Forms.RadioButton rdoAutoScale;
        private System.Windows.Forms.RadioButton rdoManual;
        private System.Windows.Forms.Button btnUpdate;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Panel pnlDecimalFormat;
        private System.Windows.Forms.Panel pnlElapsedTimeFormat;
        private System.Windows.Forms.TextBox txtMaxSeconds;
        private System.Windows.Forms.TextBox txtMaxMinutes;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtMaxHours;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtMinSeconds;
        private System.Windows.Forms.TextBox txtMinMinutes;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtMinHours;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label maxYLabel;
        private System.Windows.Forms.Label minYLabel;
        private System.Windows.Forms.Panel pnlMinTime;
        private System.Windows.Forms.Panel pnlMaxTime;
        private System.Windows.Forms.NumericUpDown nudMaximum;
        private System.Windows.Forms.NumericUpDown nudMinimum;
    }
}

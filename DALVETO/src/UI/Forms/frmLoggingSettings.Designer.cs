using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using System.Drawing;

namespace DALVETO.UI.Forms {
	[System.Diagnostics.DebuggerStepThrough()]
	public partial class frmLoggingSettings : System.Windows.Forms.Form {
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent() {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLoggingSettings));
			this.rdoFirstAndLastBelowLimit = new System.Windows.Forms.RadioButton();
			this.rdoSampleTimeBelowLimit = new System.Windows.Forms.RadioButton();
			this.cbEnableLogging = new System.Windows.Forms.CheckBox();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.rdoFirstAndLastAboveLimit = new System.Windows.Forms.RadioButton();
			this.rdoSampleTimeAboveLimit = new System.Windows.Forms.RadioButton();
			this.rdoSampleTime = new System.Windows.Forms.RadioButton();
			this.gbTriggerResult = new System.Windows.Forms.GroupBox();
			this.txtTimeInterval = new System.Windows.Forms.NumericUpDown();
			this.rdoHours = new System.Windows.Forms.RadioButton();
			this.gbSampleInterval = new System.Windows.Forms.GroupBox();
			this.rdoMilliseconds = new System.Windows.Forms.RadioButton();
			this.label2 = new System.Windows.Forms.Label();
			this.rdoMinutes = new System.Windows.Forms.RadioButton();
			this.rdoSeconds = new System.Windows.Forms.RadioButton();
			this.gbMonitor = new System.Windows.Forms.GroupBox();
			this.label3 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.txtTriggerValue = new System.Windows.Forms.TextBox();
			this.cbMeasurements = new System.Windows.Forms.ComboBox();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.rdoPDF = new System.Windows.Forms.RadioButton();
			this.rdoCSV = new System.Windows.Forms.RadioButton();
			this.rdoXML = new System.Windows.Forms.RadioButton();
			this.gbTriggerResult.SuspendLayout();
			( (System.ComponentModel.ISupportInitialize)( this.txtTimeInterval ) ).BeginInit();
			this.gbSampleInterval.SuspendLayout();
			this.gbMonitor.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			//
			//rdoFirstAndLastBelowLimit
			//
			resources.ApplyResources(this.rdoFirstAndLastBelowLimit, "rdoFirstAndLastBelowLimit");
			this.rdoFirstAndLastBelowLimit.Name = "rdoFirstAndLastBelowLimit";
			this.rdoFirstAndLastBelowLimit.TabStop = true;
			this.rdoFirstAndLastBelowLimit.UseVisualStyleBackColor = true;
			//
			//rdoSampleTimeBelowLimit
			//
			resources.ApplyResources(this.rdoSampleTimeBelowLimit, "rdoSampleTimeBelowLimit");
			this.rdoSampleTimeBelowLimit.Name = "rdoSampleTimeBelowLimit";
			this.rdoSampleTimeBelowLimit.TabStop = true;
			this.rdoSampleTimeBelowLimit.UseVisualStyleBackColor = true;
			//
			//cbEnableLogging
			//
			resources.ApplyResources(this.cbEnableLogging, "cbEnableLogging");
			this.cbEnableLogging.Name = "cbEnableLogging";
			this.cbEnableLogging.UseVisualStyleBackColor = true;
			//
			//btnCancel
			//
			resources.ApplyResources(this.btnCancel, "btnCancel");
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			//
			//btnOK
			//
			resources.ApplyResources(this.btnOK, "btnOK");
			this.btnOK.Name = "btnOK";
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			//
			//rdoFirstAndLastAboveLimit
			//
			resources.ApplyResources(this.rdoFirstAndLastAboveLimit, "rdoFirstAndLastAboveLimit");
			this.rdoFirstAndLastAboveLimit.Name = "rdoFirstAndLastAboveLimit";
			this.rdoFirstAndLastAboveLimit.TabStop = true;
			this.rdoFirstAndLastAboveLimit.UseVisualStyleBackColor = true;
			//
			//rdoSampleTimeAboveLimit
			//
			resources.ApplyResources(this.rdoSampleTimeAboveLimit, "rdoSampleTimeAboveLimit");
			this.rdoSampleTimeAboveLimit.Name = "rdoSampleTimeAboveLimit";
			this.rdoSampleTimeAboveLimit.TabStop = true;
			this.rdoSampleTimeAboveLimit.UseVisualStyleBackColor = true;
			//
			//rdoSampleTime
			//
			resources.ApplyResources(this.rdoSampleTime, "rdoSampleTime");
			this.rdoSampleTime.Name = "rdoSampleTime";
			this.rdoSampleTime.TabStop = true;
			this.rdoSampleTime.UseVisualStyleBackColor = true;
			//
			//gbTriggerResult
			//
			resources.ApplyResources(this.gbTriggerResult, "gbTriggerResult");
			this.gbTriggerResult.Controls.Add(this.rdoFirstAndLastBelowLimit);
			this.gbTriggerResult.Controls.Add(this.rdoSampleTimeBelowLimit);
			this.gbTriggerResult.Controls.Add(this.rdoFirstAndLastAboveLimit);
			this.gbTriggerResult.Controls.Add(this.rdoSampleTimeAboveLimit);
			this.gbTriggerResult.Controls.Add(this.rdoSampleTime);
			this.gbTriggerResult.Name = "gbTriggerResult";
			this.gbTriggerResult.TabStop = false;
			//
			//txtTimeInterval
			//
			resources.ApplyResources(this.txtTimeInterval, "txtTimeInterval");
			this.txtTimeInterval.Maximum = new decimal(new int[] {1000, 0, 0, 0});
			this.txtTimeInterval.Name = "txtTimeInterval";
			//
			//rdoHours
			//
			resources.ApplyResources(this.rdoHours, "rdoHours");
			this.rdoHours.Name = "rdoHours";
			this.rdoHours.TabStop = true;
			this.rdoHours.UseVisualStyleBackColor = true;
			//
			//gbSampleInterval
			//
			resources.ApplyResources(this.gbSampleInterval, "gbSampleInterval");
			this.gbSampleInterval.Controls.Add(this.rdoMilliseconds);
			this.gbSampleInterval.Controls.Add(this.label2);
			this.gbSampleInterval.Controls.Add(this.txtTimeInterval);
			this.gbSampleInterval.Controls.Add(this.rdoHours);
			this.gbSampleInterval.Controls.Add(this.rdoMinutes);
			this.gbSampleInterval.Controls.Add(this.rdoSeconds);
			this.gbSampleInterval.Name = "gbSampleInterval";
			this.gbSampleInterval.TabStop = false;
			//
			//rdoMilliseconds
			//
			resources.ApplyResources(this.rdoMilliseconds, "rdoMilliseconds");
			this.rdoMilliseconds.Name = "rdoMilliseconds";
			this.rdoMilliseconds.TabStop = true;
			this.rdoMilliseconds.UseVisualStyleBackColor = true;
			//
			//label2
			//
			resources.ApplyResources(this.label2, "label2");
			this.label2.Name = "label2";
			//
			//rdoMinutes
			//
			resources.ApplyResources(this.rdoMinutes, "rdoMinutes");
			this.rdoMinutes.Name = "rdoMinutes";
			this.rdoMinutes.TabStop = true;
			this.rdoMinutes.UseVisualStyleBackColor = true;
			//
			//rdoSeconds
			//
			resources.ApplyResources(this.rdoSeconds, "rdoSeconds");
			this.rdoSeconds.Name = "rdoSeconds";
			this.rdoSeconds.TabStop = true;
			this.rdoSeconds.UseVisualStyleBackColor = true;
			//
			//gbMonitor
			//
			resources.ApplyResources(this.gbMonitor, "gbMonitor");
			this.gbMonitor.Controls.Add(this.label3);
			this.gbMonitor.Controls.Add(this.label1);
			this.gbMonitor.Controls.Add(this.txtTriggerValue);
			this.gbMonitor.Controls.Add(this.cbMeasurements);
			this.gbMonitor.Name = "gbMonitor";
			this.gbMonitor.TabStop = false;
			//
			//label3
			//
			resources.ApplyResources(this.label3, "label3");
			this.label3.Name = "label3";
			//
			//label1
			//
			resources.ApplyResources(this.label1, "label1");
			this.label1.Name = "label1";
			//
			//txtTriggerValue
			//
			resources.ApplyResources(this.txtTriggerValue, "txtTriggerValue");
			this.txtTriggerValue.Name = "txtTriggerValue";
			this.txtTriggerValue.Leave += new System.EventHandler(this.txtTriggerValue_Leave);
			//
			//cbMeasurements
			//
			resources.ApplyResources(this.cbMeasurements, "cbMeasurements");
			this.cbMeasurements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbMeasurements.FormattingEnabled = true;
			this.cbMeasurements.Name = "cbMeasurements";
			this.cbMeasurements.SelectedIndexChanged += new System.EventHandler(this.cbMeasurements_SelectedIndexChanged);
			//
			//groupBox1
			//
			resources.ApplyResources(this.groupBox1, "groupBox1");
			this.groupBox1.Controls.Add(this.rdoPDF);
			this.groupBox1.Controls.Add(this.rdoCSV);
			this.groupBox1.Controls.Add(this.rdoXML);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.TabStop = false;
			//
			//rdoPDF
			//
			resources.ApplyResources(this.rdoPDF, "rdoPDF");
			this.rdoPDF.Name = "rdoPDF";
			this.rdoPDF.TabStop = true;
			this.rdoPDF.UseVisualStyleBackColor = true;
			//
			//rdoCSV
			//
			resources.ApplyResources(this.rdoCSV, "rdoCSV");
			this.rdoCSV.Name = "rdoCSV";
			this.rdoCSV.TabStop = true;
			this.rdoCSV.UseVisualStyleBackColor = true;
			//
			//rdoXML
			//
			resources.ApplyResources(this.rdoXML, "rdoXML");
			this.rdoXML.Name = "rdoXML";
			this.rdoXML.TabStop = true;
			this.rdoXML.UseVisualStyleBackColor = true;
			//
			//frmLoggingSettings
			//
			this.AcceptButton = this.btnOK;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.cbEnableLogging);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.gbTriggerResult);
			this.Controls.Add(this.gbSampleInterval);
			this.Controls.Add(this.gbMonitor);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = null;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmLoggingSettings";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Load += new System.EventHandler(this.frmLoggingSettings_Load);
			this.gbTriggerResult.ResumeLayout(false);
			this.gbTriggerResult.PerformLayout();
			( (System.ComponentModel.ISupportInitialize)( this.txtTimeInterval ) ).EndInit();
			this.gbSampleInterval.ResumeLayout(false);
			this.gbSampleInterval.PerformLayout();
			this.gbMonitor.ResumeLayout(false);
			this.gbMonitor.PerformLayout();
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.GroupBox gbTriggerResult;
		private System.Windows.Forms.GroupBox gbSampleInterval;
		private System.Windows.Forms.GroupBox gbMonitor;
		internal System.Windows.Forms.RadioButton rdoFirstAndLastBelowLimit;
		internal System.Windows.Forms.RadioButton rdoSampleTimeBelowLimit;
		internal System.Windows.Forms.CheckBox cbEnableLogging;
		internal System.Windows.Forms.RadioButton rdoFirstAndLastAboveLimit;
		internal System.Windows.Forms.RadioButton rdoSampleTimeAboveLimit;
		internal System.Windows.Forms.RadioButton rdoSampleTime;
		internal System.Windows.Forms.NumericUpDown txtTimeInterval;
		internal System.Windows.Forms.RadioButton rdoHours;
		internal System.Windows.Forms.RadioButton rdoMinutes;
		internal System.Windows.Forms.RadioButton rdoSeconds;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.RadioButton rdoCSV;
		private System.Windows.Forms.RadioButton rdoXML;
		private System.Windows.Forms.Label label2;
		internal System.Windows.Forms.RadioButton rdoMilliseconds;
		private System.Windows.Forms.TextBox txtTriggerValue;
		private System.Windows.Forms.ComboBox cbMeasurements;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.RadioButton rdoPDF;
		private DALVETO.Sensor.Session.SessionConfiguration _sessionConfig;
	}
}

namespace DALVETO.UI.Forms
{
    partial class frmAboutSensor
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAboutSensor));
            this.btnClose = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.lblModel = new System.Windows.Forms.Label();
            this.lblSerialNumber = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lblVersion = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.lblBuildDate = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.lblCalibrated = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btnClose
            // 
            this.btnClose.AccessibleDescription = null;
            this.btnClose.AccessibleName = null;
            resources.ApplyResources(this.btnClose, "btnClose");
            this.btnClose.BackgroundImage = null;
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Font = null;
            this.btnClose.Name = "btnClose";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // label1
            // 
            this.label1.AccessibleDescription = null;
            this.label1.AccessibleName = null;
            resources.ApplyResources(this.label1, "label1");
            this.label1.Font = null;
            this.label1.Name = "label1";
            // 
            // lblModel
            // 
            this.lblModel.AccessibleDescription = null;
            this.lblModel.AccessibleName = null;
            resources.ApplyResources(this.lblModel, "lblModel");
            this.lblModel.BackColor = System.Drawing.Color.Silver;
            this.lblModel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblModel.Font = null;
            this.lblModel.Name = "lblModel";
            // 
            // lblSerialNumber
            // 
            this.lblSerialNumber.AccessibleDescription = null;
            this.lblSerialNumber.AccessibleName = null;
            resources.ApplyResources(this.lblSerialNumber, "lblSerialNumber");
            this.lblSerialNumber.BackColor = System.Drawing.Color.Silver;
            this.lblSerialNumber.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblSerialNumber.Font = null;
            this.lblSerialNumber.Name = "lblSerialNumber";
            // 
            // label4
            // 
            this.label4.AccessibleDescription = null;
            this.label4.AccessibleName = null;
            resources.ApplyResources(this.label4, "label4");
            this.label4.Font = null;
            this.label4.Name = "label4";
            // 
            // lblVersion
            // 
            this.lblVersion.AccessibleDescription = null;
            this.lblVersion.AccessibleName = null;
            resources.ApplyResources(this.lblVersion, "lblVersion");
            this.lblVersion.BackColor = System.Drawing.Color.Silver;
            this.lblVersion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblVersion.Font = null;
            this.lblVersion.Name = "lblVersion";
            // 
            // label6
            // 
            this.label6.AccessibleDescription = null;
            this.label6.AccessibleName = null;
            resources.ApplyResources(this.label6, "label6");
            this.label6.Font = null;
            this.label6.Name = "label6";
            // 
            // lblBuildDate
            // 
            this.lblBuildDate.AccessibleDescription = null;
            this.lblBuildDate.AccessibleName = null;
            resources.ApplyResources(this.lblBuildDate, "lblBuildDate");
            this.lblBuildDate.BackColor = System.Drawing.Color.Silver;
            this.lblBuildDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblBuildDate.Font = null;
            this.lblBuildDate.Name = "lblBuildDate";
            // 
            // label8
            // 
            this.label8.AccessibleDescription = null;
            this.label8.AccessibleName = null;
            resources.ApplyResources(this.label8, "label8");
            this.label8.Font = null;
            this.label8.Name = "label8";
            // 
            // lblCalibrated
            // 
            this.lblCalibrated.AccessibleDescription = null;
            this.lblCalibrated.AccessibleName = null;
            resources.ApplyResources(this.lblCalibrated, "lblCalibrated");
            this.lblCalibrated.BackColor = System.Drawing.Color.Silver;
            this.lblCalibrated.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblCalibrated.Font = null;
            this.lblCalibrated.Name = "lblCalibrated";
            // 
            // label10
            // 
            this.label10.AccessibleDescription = null;
            this.label10.AccessibleName = null;
            resources.ApplyResources(this.label10, "label10");
            this.label10.Font = null;
            this.label10.Name = "label10";
            // 
            // frmAboutSensor
            // 
            this.AcceptButton = this.btnClose;
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.CancelButton = this.btnClose;
            this.Controls.Add(this.lblCalibrated);
            this.Controls.Add(this.label10);
            this.Controls.Add(this.lblBuildDate);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.lblVersion);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.lblSerialNumber);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.lblModel);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnClose);
            this.Font = null;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = null;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmAboutSensor";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblModel;
        private System.Windows.Forms.Label lblSerialNumber;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lblVersion;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label lblBuildDate;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label lblCalibrated;
        private System.Windows.Forms.Label label10;
    }
}

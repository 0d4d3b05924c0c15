namespace DALVETO.UI.Forms
{
    partial class frmPowerSensor5011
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPowerSensor5011));
            this.pnlBottom = new System.Windows.Forms.TableLayoutPanel();
            this.btnFile = new System.Windows.Forms.Button();
            this.btnAmplitude = new System.Windows.Forms.Button();
            this.btnConfigure = new System.Windows.Forms.Button();
            this.btnUnits = new System.Windows.Forms.Button();
            this.btnLogFolder = new System.Windows.Forms.Button();
            this._digitalDisplayPanel = new DALVETO.UI.CustomControls.DigitalDisplayPanel();
            this._analogDisplayPanel = new DALVETO.UI.CustomControls.AnalogDisplayPanel();
            this.pnlUnitsButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnDecibelMilliWatts = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.btnWatts = new System.Windows.Forms.Button();
            this.pnlConfigureButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnMeterRange = new System.Windows.Forms.Button();
            this.btnInputOffset = new System.Windows.Forms.Button();
            this.viewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.showHideButtonsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.showHideDetailsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.fullscreenModeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.displayStyleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.digitalToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.analogToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.chartToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.unitsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.powerUnitsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.wattsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.dBmToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.configureToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.inputOffsetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rangeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rangeAutoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rangeFullToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.amplitudeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.zeroToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.smoothingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.smoothingEnabledToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.specifyNumberOfReadingsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.relativeReferenceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.relativeReferenceEnabledToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.specifyReferenceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            this.holdToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.runToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.maxHoldToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.limitsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sensorMenuStrip = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.quickSaveDataToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.labelSaveDataToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.enableDataLoggingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.loggingSettingsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.aboutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pnlAmplitudeButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnMaxHold = new System.Windows.Forms.Button();
            this.btnHold = new System.Windows.Forms.Button();
            this.btnRun = new System.Windows.Forms.Button();
            this.btnRelative = new System.Windows.Forms.Button();
            this.btnSmoothing = new System.Windows.Forms.Button();
            this.btnZero = new System.Windows.Forms.Button();
            this.pnlFileButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnLabelAndSaveData = new System.Windows.Forms.Button();
            this.btnQuickSave = new System.Windows.Forms.Button();
            this.sideButtonsMenuStrip = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.sensorStatusStrip = new System.Windows.Forms.StatusStrip();
            this.lblStatus = new System.Windows.Forms.ToolStripStatusLabel();
            this.zeroCalibrationProgressBar = new System.Windows.Forms.ToolStripProgressBar();
            this.sensorToolTip = new System.Windows.Forms.ToolTip(this.components);
            this.pnlTop = new System.Windows.Forms.TableLayoutPanel();
            this.lblStreamingStatus = new System.Windows.Forms.Label();
            this.lblCurrentTime = new System.Windows.Forms.Label();
            this.lblSensorName = new System.Windows.Forms.Label();
            this.lblLoggingStatus = new System.Windows.Forms.Label();
            this._chartDisplayPanel = new DALVETO.UI.CustomControls.ChartDisplayPanel();
            this.pnlDisplayStyle = new System.Windows.Forms.TableLayoutPanel();
            this.btnShowChart = new System.Windows.Forms.PictureBox();
            this.btnShowAnalog = new System.Windows.Forms.PictureBox();
            this.btnShowDigital = new System.Windows.Forms.PictureBox();
            this.pnlBottom.SuspendLayout();
            this.pnlUnitsButtonGroup.SuspendLayout();
            this.pnlConfigureButtonGroup.SuspendLayout();
            this.sensorMenuStrip.SuspendLayout();
            this.pnlAmplitudeButtonGroup.SuspendLayout();
            this.pnlFileButtonGroup.SuspendLayout();
            this.sensorStatusStrip.SuspendLayout();
            this.pnlTop.SuspendLayout();
            this.pnlDisplayStyle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowChart)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowAnalog)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowDigital)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlBottom
            // 
            resources.ApplyResources(this.pnlBottom, "pnlBottom");
            this.pnlBottom.Controls.Add(this.btnFile, 4, 0);
            this.pnlBottom.Controls.Add(this.btnAmplitude, 3, 0);
            this.pnlBottom.Controls.Add(this.btnConfigure, 2, 0);
            this.pnlBottom.Controls.Add(this.btnUnits, 1, 0);
            this.pnlBottom.Controls.Add(this.btnLogFolder, 5, 0);
            this.pnlBottom.Name = "pnlBottom";
            // 
            // btnFile
            // 
            resources.ApplyResources(this.btnFile, "btnFile");
            this.btnFile.Name = "btnFile";
            this.btnFile.UseVisualStyleBackColor = true;
            this.btnFile.Click += new System.EventHandler(this.btnFile_Click);
            // 
            // btnAmplitude
            // 
            resources.ApplyResources(this.btnAmplitude, "btnAmplitude");
            this.btnAmplitude.Name = "btnAmplitude";
            this.btnAmplitude.UseVisualStyleBackColor = true;
            this.btnAmplitude.Click += new System.EventHandler(this.btnAmplitude_Click);
            // 
            // btnConfigure
            // 
            resources.ApplyResources(this.btnConfigure, "btnConfigure");
            this.btnConfigure.Name = "btnConfigure";
            this.btnConfigure.UseVisualStyleBackColor = true;
            this.btnConfigure.Click += new System.EventHandler(this.btnConfigure_Click);
            // 
            // btnUnits
            // 
            resources.ApplyResources(this.btnUnits, "btnUnits");
            this.btnUnits.Name = "btnUnits";
            this.btnUnits.UseVisualStyleBackColor = true;
            this.btnUnits.Click += new System.EventHandler(this.btnUnits_Click);
            // 
            // btnLogFolder
            // 
            resources.ApplyResources(this.btnLogFolder, "btnLogFolder");
            this.btnLogFolder.Name = "btnLogFolder";
            this.btnLogFolder.UseVisualStyleBackColor = true;
            this.btnLogFolder.Click += new System.EventHandler(this.btnLogFolder_Click);
            // 
            // _digitalDisplayPanel
            // 
            resources.ApplyResources(this._digitalDisplayPanel, "_digitalDisplayPanel");
            this._digitalDisplayPanel.BackColor = System.Drawing.Color.White;
            this._digitalDisplayPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._digitalDisplayPanel.Name = "_digitalDisplayPanel";
            // 
            // _analogDisplayPanel
            // 
            resources.ApplyResources(this._analogDisplayPanel, "_analogDisplayPanel");
            this._analogDisplayPanel.BackColor = System.Drawing.Color.White;
            this._analogDisplayPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._analogDisplayPanel.Name = "_analogDisplayPanel";
            // 
            // pnlUnitsButtonGroup
            // 
            resources.ApplyResources(this.pnlUnitsButtonGroup, "pnlUnitsButtonGroup");
            this.pnlUnitsButtonGroup.Controls.Add(this.btnDecibelMilliWatts, 0, 2);
            this.pnlUnitsButtonGroup.Controls.Add(this.label1, 0, 0);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnWatts, 0, 1);
            this.pnlUnitsButtonGroup.Name = "pnlUnitsButtonGroup";
            // 
            // btnDecibelMilliWatts
            // 
            resources.ApplyResources(this.btnDecibelMilliWatts, "btnDecibelMilliWatts");
            this.btnDecibelMilliWatts.Name = "btnDecibelMilliWatts";
            this.btnDecibelMilliWatts.UseVisualStyleBackColor = true;
            this.btnDecibelMilliWatts.Click += new System.EventHandler(this.dBmToolStripMenuItem_Click);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // btnWatts
            // 
            resources.ApplyResources(this.btnWatts, "btnWatts");
            this.btnWatts.Name = "btnWatts";
            this.btnWatts.UseVisualStyleBackColor = true;
            this.btnWatts.Click += new System.EventHandler(this.wattsToolStripMenuItem_Click);
            // 
            // pnlConfigureButtonGroup
            // 
            resources.ApplyResources(this.pnlConfigureButtonGroup, "pnlConfigureButtonGroup");
            this.pnlConfigureButtonGroup.Controls.Add(this.btnMeterRange, 0, 1);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnInputOffset, 0, 0);
            this.pnlConfigureButtonGroup.Name = "pnlConfigureButtonGroup";
            // 
            // btnMeterRange
            // 
            resources.ApplyResources(this.btnMeterRange, "btnMeterRange");
            this.btnMeterRange.Name = "btnMeterRange";
            this.btnMeterRange.UseVisualStyleBackColor = true;
            this.btnMeterRange.Click += new System.EventHandler(this.btnMeterRange_Click);
            // 
            // btnInputOffset
            // 
            resources.ApplyResources(this.btnInputOffset, "btnInputOffset");
            this.btnInputOffset.Name = "btnInputOffset";
            this.btnInputOffset.UseVisualStyleBackColor = true;
            this.btnInputOffset.Click += new System.EventHandler(this.inputOffsetToolStripMenuItem_Click);
            // 
            // viewToolStripMenuItem
            // 
            this.viewToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.showHideButtonsToolStripMenuItem,
            this.showHideDetailsToolStripMenuItem,
            this.fullscreenModeToolStripMenuItem,
            this.toolStripSeparator1,
            this.displayStyleToolStripMenuItem});
            this.viewToolStripMenuItem.Name = "viewToolStripMenuItem";
            resources.ApplyResources(this.viewToolStripMenuItem, "viewToolStripMenuItem");
            // 
            // showHideButtonsToolStripMenuItem
            // 
            this.showHideButtonsToolStripMenuItem.Checked = true;
            this.showHideButtonsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.showHideButtonsToolStripMenuItem.Name = "showHideButtonsToolStripMenuItem";
            resources.ApplyResources(this.showHideButtonsToolStripMenuItem, "showHideButtonsToolStripMenuItem");
            this.showHideButtonsToolStripMenuItem.Click += new System.EventHandler(this.showHideButtonsToolStripMenuItem_Click);
            // 
            // showHideDetailsToolStripMenuItem
            // 
            this.showHideDetailsToolStripMenuItem.Checked = true;
            this.showHideDetailsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.showHideDetailsToolStripMenuItem.Name = "showHideDetailsToolStripMenuItem";
            resources.ApplyResources(this.showHideDetailsToolStripMenuItem, "showHideDetailsToolStripMenuItem");
            this.showHideDetailsToolStripMenuItem.Click += new System.EventHandler(this.showHideDetailsToolStripMenuItem_Click);
            // 
            // fullscreenModeToolStripMenuItem
            // 
            this.fullscreenModeToolStripMenuItem.Name = "fullscreenModeToolStripMenuItem";
            resources.ApplyResources(this.fullscreenModeToolStripMenuItem, "fullscreenModeToolStripMenuItem");
            this.fullscreenModeToolStripMenuItem.Click += new System.EventHandler(this.fullscreenModeToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // displayStyleToolStripMenuItem
            // 
            this.displayStyleToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.digitalToolStripMenuItem,
            this.analogToolStripMenuItem,
            this.chartToolStripMenuItem});
            this.displayStyleToolStripMenuItem.Name = "displayStyleToolStripMenuItem";
            resources.ApplyResources(this.displayStyleToolStripMenuItem, "displayStyleToolStripMenuItem");
            // 
            // digitalToolStripMenuItem
            // 
            this.digitalToolStripMenuItem.Checked = true;
            this.digitalToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.digitalToolStripMenuItem.Name = "digitalToolStripMenuItem";
            resources.ApplyResources(this.digitalToolStripMenuItem, "digitalToolStripMenuItem");
            this.digitalToolStripMenuItem.Click += new System.EventHandler(this.digitalToolStripMenuItem_Click);
            // 
            // analogToolStripMenuItem
            // 
            this.analogToolStripMenuItem.Name = "analogToolStripMenuItem";
            resources.ApplyResources(this.analogToolStripMenuItem, "analogToolStripMenuItem");
            this.analogToolStripMenuItem.Click += new System.EventHandler(this.analogToolStripMenuItem_Click);
            // 
            // chartToolStripMenuItem
            // 
            this.chartToolStripMenuItem.Name = "chartToolStripMenuItem";
            resources.ApplyResources(this.chartToolStripMenuItem, "chartToolStripMenuItem");
            this.chartToolStripMenuItem.Click += new System.EventHandler(this.chartToolStripMenuItem_Click);
            // 
            // unitsToolStripMenuItem
            // 
            this.unitsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.powerUnitsToolStripMenuItem});
            this.unitsToolStripMenuItem.Name = "unitsToolStripMenuItem";
            resources.ApplyResources(this.unitsToolStripMenuItem, "unitsToolStripMenuItem");
            // 
            // powerUnitsToolStripMenuItem
            // 
            this.powerUnitsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.wattsToolStripMenuItem,
            this.dBmToolStripMenuItem});
            this.powerUnitsToolStripMenuItem.Name = "powerUnitsToolStripMenuItem";
            resources.ApplyResources(this.powerUnitsToolStripMenuItem, "powerUnitsToolStripMenuItem");
            // 
            // wattsToolStripMenuItem
            // 
            this.wattsToolStripMenuItem.Checked = true;
            this.wattsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.wattsToolStripMenuItem.Name = "wattsToolStripMenuItem";
            resources.ApplyResources(this.wattsToolStripMenuItem, "wattsToolStripMenuItem");
            this.wattsToolStripMenuItem.Click += new System.EventHandler(this.wattsToolStripMenuItem_Click);
            // 
            // dBmToolStripMenuItem
            // 
            this.dBmToolStripMenuItem.Name = "dBmToolStripMenuItem";
            resources.ApplyResources(this.dBmToolStripMenuItem, "dBmToolStripMenuItem");
            this.dBmToolStripMenuItem.Click += new System.EventHandler(this.dBmToolStripMenuItem_Click);
            // 
            // configureToolStripMenuItem
            // 
            this.configureToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.inputOffsetToolStripMenuItem,
            this.rangeToolStripMenuItem});
            this.configureToolStripMenuItem.Name = "configureToolStripMenuItem";
            resources.ApplyResources(this.configureToolStripMenuItem, "configureToolStripMenuItem");
            // 
            // inputOffsetToolStripMenuItem
            // 
            this.inputOffsetToolStripMenuItem.Name = "inputOffsetToolStripMenuItem";
            resources.ApplyResources(this.inputOffsetToolStripMenuItem, "inputOffsetToolStripMenuItem");
            this.inputOffsetToolStripMenuItem.Click += new System.EventHandler(this.inputOffsetToolStripMenuItem_Click);
            // 
            // rangeToolStripMenuItem
            // 
            this.rangeToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.rangeAutoToolStripMenuItem,
            this.rangeFullToolStripMenuItem});
            this.rangeToolStripMenuItem.Name = "rangeToolStripMenuItem";
            resources.ApplyResources(this.rangeToolStripMenuItem, "rangeToolStripMenuItem");
            // 
            // rangeAutoToolStripMenuItem
            // 
            this.rangeAutoToolStripMenuItem.Checked = true;
            this.rangeAutoToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.rangeAutoToolStripMenuItem.Name = "rangeAutoToolStripMenuItem";
            resources.ApplyResources(this.rangeAutoToolStripMenuItem, "rangeAutoToolStripMenuItem");
            this.rangeAutoToolStripMenuItem.Click += new System.EventHandler(this.rangeAutoToolStripMenuItem_Click);
            // 
            // rangeFullToolStripMenuItem
            // 
            this.rangeFullToolStripMenuItem.Name = "rangeFullToolStripMenuItem";
            resources.ApplyResources(this.rangeFullToolStripMenuItem, "rangeFullToolStripMenuItem");
            this.rangeFullToolStripMenuItem.Click += new System.EventHandler(this.rangeFullToolStripMenuItem_Click);
            // 
            // amplitudeToolStripMenuItem
            // 
            this.amplitudeToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.zeroToolStripMenuItem,
            this.smoothingToolStripMenuItem,
            this.relativeReferenceToolStripMenuItem,
            this.toolStripSeparator9,
            this.holdToolStripMenuItem,
            this.toolStripSeparator3,
            this.runToolStripMenuItem,
            this.maxHoldToolStripMenuItem});
            this.amplitudeToolStripMenuItem.Name = "amplitudeToolStripMenuItem";
            resources.ApplyResources(this.amplitudeToolStripMenuItem, "amplitudeToolStripMenuItem");
            // 
            // zeroToolStripMenuItem
            // 
            this.zeroToolStripMenuItem.Name = "zeroToolStripMenuItem";
            resources.ApplyResources(this.zeroToolStripMenuItem, "zeroToolStripMenuItem");
            this.zeroToolStripMenuItem.Click += new System.EventHandler(this.zeroToolStripMenuItem_Click);
            // 
            // smoothingToolStripMenuItem
            // 
            this.smoothingToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.smoothingEnabledToolStripMenuItem,
            this.toolStripSeparator4,
            this.specifyNumberOfReadingsToolStripMenuItem});
            this.smoothingToolStripMenuItem.Name = "smoothingToolStripMenuItem";
            resources.ApplyResources(this.smoothingToolStripMenuItem, "smoothingToolStripMenuItem");
            // 
            // smoothingEnabledToolStripMenuItem
            // 
            this.smoothingEnabledToolStripMenuItem.Name = "smoothingEnabledToolStripMenuItem";
            resources.ApplyResources(this.smoothingEnabledToolStripMenuItem, "smoothingEnabledToolStripMenuItem");
            this.smoothingEnabledToolStripMenuItem.Click += new System.EventHandler(this.smoothingEnabledToolStripMenuItem_Click);
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            resources.ApplyResources(this.toolStripSeparator4, "toolStripSeparator4");
            // 
            // specifyNumberOfReadingsToolStripMenuItem
            // 
            this.specifyNumberOfReadingsToolStripMenuItem.Name = "specifyNumberOfReadingsToolStripMenuItem";
            resources.ApplyResources(this.specifyNumberOfReadingsToolStripMenuItem, "specifyNumberOfReadingsToolStripMenuItem");
            this.specifyNumberOfReadingsToolStripMenuItem.Click += new System.EventHandler(this.specifyNumberOfReadingsToolStripMenuItem_Click);
            // 
            // relativeReferenceToolStripMenuItem
            // 
            this.relativeReferenceToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.relativeReferenceEnabledToolStripMenuItem,
            this.toolStripSeparator5,
            this.specifyReferenceToolStripMenuItem});
            this.relativeReferenceToolStripMenuItem.Name = "relativeReferenceToolStripMenuItem";
            resources.ApplyResources(this.relativeReferenceToolStripMenuItem, "relativeReferenceToolStripMenuItem");
            // 
            // relativeReferenceEnabledToolStripMenuItem
            // 
            this.relativeReferenceEnabledToolStripMenuItem.Name = "relativeReferenceEnabledToolStripMenuItem";
            resources.ApplyResources(this.relativeReferenceEnabledToolStripMenuItem, "relativeReferenceEnabledToolStripMenuItem");
            this.relativeReferenceEnabledToolStripMenuItem.Click += new System.EventHandler(this.relativeReferenceEnabledToolStripMenuItem_Click);
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            resources.ApplyResources(this.toolStripSeparator5, "toolStripSeparator5");
            // 
            // specifyReferenceToolStripMenuItem
            // 
            this.specifyReferenceToolStripMenuItem.Name = "specifyReferenceToolStripMenuItem";
            resources.ApplyResources(this.specifyReferenceToolStripMenuItem, "specifyReferenceToolStripMenuItem");
            this.specifyReferenceToolStripMenuItem.Click += new System.EventHandler(this.specifyReferenceToolStripMenuItem_Click);
            // 
            // toolStripSeparator9
            // 
            this.toolStripSeparator9.Name = "toolStripSeparator9";
            resources.ApplyResources(this.toolStripSeparator9, "toolStripSeparator9");
            // 
            // holdToolStripMenuItem
            // 
            this.holdToolStripMenuItem.Checked = true;
            this.holdToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.holdToolStripMenuItem.Name = "holdToolStripMenuItem";
            resources.ApplyResources(this.holdToolStripMenuItem, "holdToolStripMenuItem");
            this.holdToolStripMenuItem.Click += new System.EventHandler(this.holdToolStripMenuItem_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            // 
            // runToolStripMenuItem
            // 
            this.runToolStripMenuItem.Name = "runToolStripMenuItem";
            resources.ApplyResources(this.runToolStripMenuItem, "runToolStripMenuItem");
            this.runToolStripMenuItem.Click += new System.EventHandler(this.runToolStripMenuItem_Click);
            // 
            // maxHoldToolStripMenuItem
            // 
            this.maxHoldToolStripMenuItem.Name = "maxHoldToolStripMenuItem";
            resources.ApplyResources(this.maxHoldToolStripMenuItem, "maxHoldToolStripMenuItem");
            this.maxHoldToolStripMenuItem.Click += new System.EventHandler(this.maxHoldToolStripMenuItem_Click);
            // 
            // limitsToolStripMenuItem
            // 
            this.limitsToolStripMenuItem.Name = "limitsToolStripMenuItem";
            resources.ApplyResources(this.limitsToolStripMenuItem, "limitsToolStripMenuItem");
            this.limitsToolStripMenuItem.Click += new System.EventHandler(this.limitToolStripMenuItem_Click);
            // 
            // sensorMenuStrip
            // 
            this.sensorMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.configureToolStripMenuItem,
            this.amplitudeToolStripMenuItem,
            this.unitsToolStripMenuItem,
            this.limitsToolStripMenuItem,
            this.fileToolStripMenuItem,
            this.viewToolStripMenuItem,
            this.helpToolStripMenuItem});
            resources.ApplyResources(this.sensorMenuStrip, "sensorMenuStrip");
            this.sensorMenuStrip.Name = "sensorMenuStrip";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.quickSaveDataToolStripMenuItem,
            this.labelSaveDataToolStripMenuItem,
            this.toolStripSeparator10,
            this.enableDataLoggingToolStripMenuItem,
            this.loggingSettingsToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            resources.ApplyResources(this.fileToolStripMenuItem, "fileToolStripMenuItem");
            // 
            // quickSaveDataToolStripMenuItem
            // 
            this.quickSaveDataToolStripMenuItem.Name = "quickSaveDataToolStripMenuItem";
            resources.ApplyResources(this.quickSaveDataToolStripMenuItem, "quickSaveDataToolStripMenuItem");
            this.quickSaveDataToolStripMenuItem.Click += new System.EventHandler(this.quickSaveDataToolStripMenuItem_Click);
            // 
            // labelSaveDataToolStripMenuItem
            // 
            this.labelSaveDataToolStripMenuItem.Name = "labelSaveDataToolStripMenuItem";
            resources.ApplyResources(this.labelSaveDataToolStripMenuItem, "labelSaveDataToolStripMenuItem");
            this.labelSaveDataToolStripMenuItem.Click += new System.EventHandler(this.labelSaveDataToolStripMenuItem_Click);
            // 
            // toolStripSeparator10
            // 
            this.toolStripSeparator10.Name = "toolStripSeparator10";
            resources.ApplyResources(this.toolStripSeparator10, "toolStripSeparator10");
            // 
            // enableDataLoggingToolStripMenuItem
            // 
            this.enableDataLoggingToolStripMenuItem.CheckOnClick = true;
            this.enableDataLoggingToolStripMenuItem.Name = "enableDataLoggingToolStripMenuItem";
            resources.ApplyResources(this.enableDataLoggingToolStripMenuItem, "enableDataLoggingToolStripMenuItem");
            this.enableDataLoggingToolStripMenuItem.Click += new System.EventHandler(this.enableDataLoggingToolStripMenuItem_Click);
            // 
            // loggingSettingsToolStripMenuItem
            // 
            this.loggingSettingsToolStripMenuItem.Name = "loggingSettingsToolStripMenuItem";
            resources.ApplyResources(this.loggingSettingsToolStripMenuItem, "loggingSettingsToolStripMenuItem");
            this.loggingSettingsToolStripMenuItem.Click += new System.EventHandler(this.loggingSettingsToolStripMenuItem_Click);
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.aboutToolStripMenuItem});
            this.helpToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly;
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            resources.ApplyResources(this.helpToolStripMenuItem, "helpToolStripMenuItem");
            // 
            // aboutToolStripMenuItem
            // 
            this.aboutToolStripMenuItem.Name = "aboutToolStripMenuItem";
            resources.ApplyResources(this.aboutToolStripMenuItem, "aboutToolStripMenuItem");
            this.aboutToolStripMenuItem.Click += new System.EventHandler(this.aboutToolStripMenuItem_Click);
            // 
            // pnlAmplitudeButtonGroup
            // 
            resources.ApplyResources(this.pnlAmplitudeButtonGroup, "pnlAmplitudeButtonGroup");
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnMaxHold, 0, 5);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnHold, 0, 6);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnRun, 0, 7);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnRelative, 0, 2);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnSmoothing, 0, 1);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnZero, 0, 0);
            this.pnlAmplitudeButtonGroup.Name = "pnlAmplitudeButtonGroup";
            // 
            // btnMaxHold
            // 
            resources.ApplyResources(this.btnMaxHold, "btnMaxHold");
            this.btnMaxHold.Name = "btnMaxHold";
            this.btnMaxHold.UseVisualStyleBackColor = true;
            this.btnMaxHold.Click += new System.EventHandler(this.maxHoldToolStripMenuItem_Click);
            // 
            // btnHold
            // 
            resources.ApplyResources(this.btnHold, "btnHold");
            this.btnHold.Name = "btnHold";
            this.btnHold.UseVisualStyleBackColor = true;
            this.btnHold.Click += new System.EventHandler(this.holdToolStripMenuItem_Click);
            // 
            // btnRun
            // 
            resources.ApplyResources(this.btnRun, "btnRun");
            this.btnRun.Name = "btnRun";
            this.btnRun.UseVisualStyleBackColor = true;
            this.btnRun.Click += new System.EventHandler(this.runToolStripMenuItem_Click);
            // 
            // btnRelative
            // 
            resources.ApplyResources(this.btnRelative, "btnRelative");
            this.btnRelative.Name = "btnRelative";
            this.btnRelative.UseVisualStyleBackColor = true;
            this.btnRelative.Click += new System.EventHandler(this.btnRelative_Click);
            // 
            // btnSmoothing
            // 
            resources.ApplyResources(this.btnSmoothing, "btnSmoothing");
            this.btnSmoothing.Name = "btnSmoothing";
            this.btnSmoothing.UseVisualStyleBackColor = true;
            this.btnSmoothing.Click += new System.EventHandler(this.btnSmoothing_Click);
            // 
            // btnZero
            // 
            resources.ApplyResources(this.btnZero, "btnZero");
            this.btnZero.Name = "btnZero";
            this.btnZero.UseVisualStyleBackColor = true;
            this.btnZero.Click += new System.EventHandler(this.btnZero_Click);
            // 
            // pnlFileButtonGroup
            // 
            resources.ApplyResources(this.pnlFileButtonGroup, "pnlFileButtonGroup");
            this.pnlFileButtonGroup.Controls.Add(this.btnLabelAndSaveData, 0, 1);
            this.pnlFileButtonGroup.Controls.Add(this.btnQuickSave, 0, 0);
            this.pnlFileButtonGroup.Name = "pnlFileButtonGroup";
            // 
            // btnLabelAndSaveData
            // 
            resources.ApplyResources(this.btnLabelAndSaveData, "btnLabelAndSaveData");
            this.btnLabelAndSaveData.Name = "btnLabelAndSaveData";
            this.btnLabelAndSaveData.UseVisualStyleBackColor = true;
            this.btnLabelAndSaveData.Click += new System.EventHandler(this.labelSaveDataToolStripMenuItem_Click);
            // 
            // btnQuickSave
            // 
            resources.ApplyResources(this.btnQuickSave, "btnQuickSave");
            this.btnQuickSave.Name = "btnQuickSave";
            this.btnQuickSave.UseVisualStyleBackColor = true;
            this.btnQuickSave.Click += new System.EventHandler(this.quickSaveDataToolStripMenuItem_Click);
            // 
            // sideButtonsMenuStrip
            // 
            this.sideButtonsMenuStrip.Name = "sideButtonsMenuStrip";
            resources.ApplyResources(this.sideButtonsMenuStrip, "sideButtonsMenuStrip");
            this.sideButtonsMenuStrip.Closing += new System.Windows.Forms.ToolStripDropDownClosingEventHandler(this.sideButtonsMenuStrip_Closing);
            // 
            // sensorStatusStrip
            // 
            this.sensorStatusStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lblStatus,
            this.zeroCalibrationProgressBar});
            resources.ApplyResources(this.sensorStatusStrip, "sensorStatusStrip");
            this.sensorStatusStrip.Name = "sensorStatusStrip";
            // 
            // lblStatus
            // 
            this.lblStatus.Name = "lblStatus";
            resources.ApplyResources(this.lblStatus, "lblStatus");
            // 
            // zeroCalibrationProgressBar
            // 
            this.zeroCalibrationProgressBar.Name = "zeroCalibrationProgressBar";
            resources.ApplyResources(this.zeroCalibrationProgressBar, "zeroCalibrationProgressBar");
            this.zeroCalibrationProgressBar.Step = 1;
            // 
            // pnlTop
            // 
            resources.ApplyResources(this.pnlTop, "pnlTop");
            this.pnlTop.Controls.Add(this.lblStreamingStatus, 3, 0);
            this.pnlTop.Controls.Add(this.lblCurrentTime, 1, 0);
            this.pnlTop.Controls.Add(this.lblSensorName, 0, 0);
            this.pnlTop.Controls.Add(this.lblLoggingStatus, 2, 0);
            this.pnlTop.Name = "pnlTop";
            // 
            // lblStreamingStatus
            // 
            resources.ApplyResources(this.lblStreamingStatus, "lblStreamingStatus");
            this.lblStreamingStatus.Name = "lblStreamingStatus";
            // 
            // lblCurrentTime
            // 
            resources.ApplyResources(this.lblCurrentTime, "lblCurrentTime");
            this.lblCurrentTime.Name = "lblCurrentTime";
            // 
            // lblSensorName
            // 
            resources.ApplyResources(this.lblSensorName, "lblSensorName");
            this.lblSensorName.Name = "lblSensorName";
            // 
            // lblLoggingStatus
            // 
            resources.ApplyResources(this.lblLoggingStatus, "lblLoggingStatus");
            this.lblLoggingStatus.Name = "lblLoggingStatus";
            // 
            // _chartDisplayPanel
            // 
            resources.ApplyResources(this._chartDisplayPanel, "_chartDisplayPanel");
            this._chartDisplayPanel.BackColor = System.Drawing.Color.White;
            this._chartDisplayPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._chartDisplayPanel.Name = "_chartDisplayPanel";
            // 
            // pnlDisplayStyle
            // 
            resources.ApplyResources(this.pnlDisplayStyle, "pnlDisplayStyle");
            this.pnlDisplayStyle.Controls.Add(this.btnShowChart, 2, 0);
            this.pnlDisplayStyle.Controls.Add(this.btnShowAnalog, 0, 0);
            this.pnlDisplayStyle.Controls.Add(this.btnShowDigital, 1, 0);
            this.pnlDisplayStyle.Name = "pnlDisplayStyle";
            // 
            // btnShowChart
            // 
            this.btnShowChart.BackColor = System.Drawing.SystemColors.ActiveBorder;
            this.btnShowChart.Image = global::DALVETO.Properties.Resources.chart;
            resources.ApplyResources(this.btnShowChart, "btnShowChart");
            this.btnShowChart.Name = "btnShowChart";
            this.btnShowChart.TabStop = false;
            this.btnShowChart.Click += new System.EventHandler(this.chartToolStripMenuItem_Click);
            // 
            // btnShowAnalog
            // 
            this.btnShowAnalog.BackColor = System.Drawing.SystemColors.ActiveBorder;
            this.btnShowAnalog.Image = global::DALVETO.Properties.Resources.analog;
            resources.ApplyResources(this.btnShowAnalog, "btnShowAnalog");
            this.btnShowAnalog.Name = "btnShowAnalog";
            this.btnShowAnalog.TabStop = false;
            this.btnShowAnalog.Click += new System.EventHandler(this.analogToolStripMenuItem_Click);
            // 
            // btnShowDigital
            // 
            this.btnShowDigital.BackColor = System.Drawing.SystemColors.ActiveBorder;
            this.btnShowDigital.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.btnShowDigital.Image = global::DALVETO.Properties.Resources.digital;
            resources.ApplyResources(this.btnShowDigital, "btnShowDigital");
            this.btnShowDigital.Name = "btnShowDigital";
            this.btnShowDigital.TabStop = false;
            this.btnShowDigital.Click += new System.EventHandler(this.digitalToolStripMenuItem_Click);
            // 
            // frmPowerSensor5011
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlDisplayStyle);
            this.Controls.Add(this._digitalDisplayPanel);
            this.Controls.Add(this.sensorStatusStrip);
            this.Controls.Add(this.sensorMenuStrip);
            this.Controls.Add(this.pnlBottom);
            this.Controls.Add(this.pnlTop);
            this.Controls.Add(this._chartDisplayPanel);
            this.Controls.Add(this._analogDisplayPanel);
            this.Controls.Add(this.pnlUnitsButtonGroup);
            this.Controls.Add(this.pnlFileButtonGroup);
            this.Controls.Add(this.pnlAmplitudeButtonGroup);
            this.Controls.Add(this.pnlConfigureButtonGroup);
            this.Name = "frmPowerSensor5011";
            this.Load += new System.EventHandler(this.frmPowerSensor5011_Load);
            this.Shown += new System.EventHandler(this.frmPowerSensor5011_Shown);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmPowerSensor5011_FormClosing);
            this.pnlBottom.ResumeLayout(false);
            this.pnlUnitsButtonGroup.ResumeLayout(false);
            this.pnlUnitsButtonGroup.PerformLayout();
            this.pnlConfigureButtonGroup.ResumeLayout(false);
            this.sensorMenuStrip.ResumeLayout(false);
            this.sensorMenuStrip.PerformLayout();
            this.pnlAmplitudeButtonGroup.ResumeLayout(false);
            this.pnlFileButtonGroup.ResumeLayout(false);
            this.sensorStatusStrip.ResumeLayout(false);
            this.sensorStatusStrip.PerformLayout();
            this.pnlTop.ResumeLayout(false);
            this.pnlTop.PerformLayout();
            this.pnlDisplayStyle.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.btnShowChart)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowAnalog)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowDigital)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel pnlBottom;
        private System.Windows.Forms.TableLayoutPanel pnlUnitsButtonGroup;
        private System.Windows.Forms.Button btnFile;
        private System.Windows.Forms.Button btnAmplitude;
        private System.Windows.Forms.Button btnConfigure;
        private System.Windows.Forms.Button btnUnits;
        private DALVETO.UI.CustomControls.DigitalDisplayPanel _digitalDisplayPanel;
        private DALVETO.UI.CustomControls.AnalogDisplayPanel _analogDisplayPanel;
        private System.Windows.Forms.Button btnDecibelMilliWatts;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button btnWatts;
        private System.Windows.Forms.TableLayoutPanel pnlConfigureButtonGroup;
        private System.Windows.Forms.ToolStripMenuItem viewToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem showHideButtonsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem showHideDetailsToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem displayStyleToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem digitalToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem analogToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem unitsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem powerUnitsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem wattsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem dBmToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem configureToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem inputOffsetToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem rangeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem rangeAutoToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem rangeFullToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem amplitudeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem zeroToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem smoothingToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem smoothingEnabledToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripMenuItem specifyNumberOfReadingsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem relativeReferenceToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem relativeReferenceEnabledToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripMenuItem specifyReferenceToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem maxHoldToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem runToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem limitsToolStripMenuItem;
        private System.Windows.Forms.MenuStrip sensorMenuStrip;
        private System.Windows.Forms.TableLayoutPanel pnlAmplitudeButtonGroup;
        private System.Windows.Forms.TableLayoutPanel pnlFileButtonGroup;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
        private System.Windows.Forms.ToolStripMenuItem holdToolStripMenuItem;
        private System.Windows.Forms.Button btnRelative;
        private System.Windows.Forms.Button btnSmoothing;
        private System.Windows.Forms.Button btnZero;
        private System.Windows.Forms.Button btnInputOffset;
        private System.Windows.Forms.Button btnMeterRange;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem quickSaveDataToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem labelSaveDataToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator10;
        private System.Windows.Forms.Button btnLabelAndSaveData;
        private System.Windows.Forms.Button btnQuickSave;
        private System.Windows.Forms.ToolStripMenuItem fullscreenModeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem enableDataLoggingToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem loggingSettingsToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.Button btnMaxHold;
        private System.Windows.Forms.Button btnHold;
        private System.Windows.Forms.Button btnRun;
        private System.Windows.Forms.ContextMenuStrip sideButtonsMenuStrip;
        private System.Windows.Forms.StatusStrip sensorStatusStrip;
        private System.Windows.Forms.ToolStripStatusLabel lblStatus;
        private System.Windows.Forms.ToolStripMenuItem chartToolStripMenuItem;
        private System.Windows.Forms.ToolTip sensorToolTip;
        private System.Windows.Forms.TableLayoutPanel pnlTop;
        private System.Windows.Forms.Label lblStreamingStatus;
        private System.Windows.Forms.Label lblCurrentTime;
        private System.Windows.Forms.Label lblSensorName;
        private System.Windows.Forms.Label lblLoggingStatus;
        private DALVETO.UI.CustomControls.ChartDisplayPanel _chartDisplayPanel;
        private System.Windows.Forms.TableLayoutPanel pnlDisplayStyle;
        private System.Windows.Forms.PictureBox btnShowChart;
        private System.Windows.Forms.PictureBox btnShowAnalog;
        private System.Windows.Forms.PictureBox btnShowDigital;
        private System.Windows.Forms.ToolStripProgressBar zeroCalibrationProgressBar;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem aboutToolStripMenuItem;
        private System.Windows.Forms.Button btnLogFolder;
    }
}

/*
 * Builds the sensor form's display panels, button groups and menus; many buttons reuse menu click
 * handlers.
 */
using DALVETO.UI.CustomControls;


namespace DALVETO.UI.Forms
{
    public partial class frmPowerSensor5010 : DALVETO.UI.Forms.frmPowerSensor
    {
        #region Windows Form Designer generated code

        /// <summary>
        /// Layout stays suspended until every control is placed, so it is computed once.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPowerSensor5010));
            this.pnlBottom = new System.Windows.Forms.TableLayoutPanel();
            this.btnFile = new System.Windows.Forms.Button();
            this.btnAmplitude = new System.Windows.Forms.Button();
            this.btnConfigure = new System.Windows.Forms.Button();
            this.btnUnits = new System.Windows.Forms.Button();
            this.btnType = new System.Windows.Forms.Button();
            this.btnLogFolder = new System.Windows.Forms.Button();
            this._digitalDisplayPanel = new DALVETO.UI.CustomControls.DigitalDisplayPanel();
            this._analogDisplayPanel = new DALVETO.UI.CustomControls.AnalogDisplayPanel();
            this.pnlUnitsButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnEfficiencyPercentage = new System.Windows.Forms.Button();
            this.btnRho = new System.Windows.Forms.Button();
            this.btnReturnLossDecibel = new System.Windows.Forms.Button();
            this.btnVSWR = new System.Windows.Forms.Button();
            this.btnDecibelMilliWatts = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.btnWatts = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.btnReflectedPercentage = new System.Windows.Forms.Button();
            this.pnlTop = new System.Windows.Forms.TableLayoutPanel();
            this.lblStreamingStatus = new System.Windows.Forms.Label();
            this.lblCurrentTime = new System.Windows.Forms.Label();
            this.lblSensorName = new System.Windows.Forms.Label();
            this.lblLoggingStatus = new System.Windows.Forms.Label();
            this.pnlTypeButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnFowardPeakAverage = new System.Windows.Forms.Button();
            this.btnForwardPeak = new System.Windows.Forms.Button();
            this.btnMatch = new System.Windows.Forms.Button();
            this.btnReflectedAverage = new System.Windows.Forms.Button();
            this.btnForwardAverage = new System.Windows.Forms.Button();
            this.pnlConfigureButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnForwardReflectedRatio = new System.Windows.Forms.Button();
            this.btnReflectedScale = new System.Windows.Forms.Button();
            this.btnForwardScale = new System.Windows.Forms.Button();
            this.btnElements = new System.Windows.Forms.Button();
            this.btnMeterRange = new System.Windows.Forms.Button();
            this.btnMatchOffset = new System.Windows.Forms.Button();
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
            this.typeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.forwardAverageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reflectedAverageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.forwardPeakToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.forwardPeakAverageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.unitsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.powerUnitsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.wattsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.dBmToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchUnitsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.VSWRToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.returnLossDecibelToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rhoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.efficiencyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reflectedToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.configureToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.elementToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.DPMToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.fourtyThreeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.forwardScaleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reflectedScaleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.forwardReflectRatioToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.inputOffsetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchOffsetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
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
            this.sensorMenuStrip = new System.Windows.Forms.MenuStrip();
            this.limitsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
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
            this.dutyCycleAutoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.specifyDutyCycleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.filterFullToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.filter400KhzToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.filter4Point5KHzToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sensorToolTip = new System.Windows.Forms.ToolTip(this.components);
            this.sensorStatusStrip = new System.Windows.Forms.StatusStrip();
            this.lblStatus = new System.Windows.Forms.ToolStripStatusLabel();
            this.zeroCalibrationProgressBar = new System.Windows.Forms.ToolStripProgressBar();
            this.pnlDisplayStyle = new System.Windows.Forms.TableLayoutPanel();
            this.btnShowChart = new System.Windows.Forms.PictureBox();
            this.btnShowAnalog = new System.Windows.Forms.PictureBox();
            this.btnShowDigital = new System.Windows.Forms.PictureBox();
            this._chartDisplayPanel = new DALVETO.UI.CustomControls.ChartDisplayPanel();
            this.pnlBottom.SuspendLayout();
            this.pnlUnitsButtonGroup.SuspendLayout();
            this.pnlTop.SuspendLayout();
            this.pnlTypeButtonGroup.SuspendLayout();
            this.pnlConfigureButtonGroup.SuspendLayout();
            this.sensorMenuStrip.SuspendLayout();
            this.pnlAmplitudeButtonGroup.SuspendLayout();
            this.pnlFileButtonGroup.SuspendLayout();
            this.sensorStatusStrip.SuspendLayout();
            this.pnlDisplayStyle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowChart)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowAnalog)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowDigital)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlBottom
            // 
            resources.ApplyResources(this.pnlBottom, "pnlBottom");
            this.pnlBottom.BackgroundImage = null;
            this.pnlBottom.Controls.Add(this.btnFile, 4, 0);
            this.pnlBottom.Controls.Add(this.btnAmplitude, 3, 0);
            this.pnlBottom.Controls.Add(this.btnConfigure, 2, 0);
            this.pnlBottom.Controls.Add(this.btnUnits, 1, 0);
            this.pnlBottom.Controls.Add(this.btnType, 0, 0);
            this.pnlBottom.Controls.Add(this.btnLogFolder, 5, 0);
            this.pnlBottom.Font = null;
            this.pnlBottom.Name = "pnlBottom";
            this.sensorToolTip.SetToolTip(this.pnlBottom, resources.GetString("pnlBottom.ToolTip"));
            // 
            // btnFile
            // 
            resources.ApplyResources(this.btnFile, "btnFile");
            this.btnFile.BackgroundImage = null;
            this.btnFile.Font = null;
            this.btnFile.Name = "btnFile";
            this.sensorToolTip.SetToolTip(this.btnFile, resources.GetString("btnFile.ToolTip"));
            this.btnFile.UseVisualStyleBackColor = true;
            this.btnFile.Click += new System.EventHandler(this.btnFile_Click);
            // 
            // btnAmplitude
            // 
            resources.ApplyResources(this.btnAmplitude, "btnAmplitude");
            this.btnAmplitude.BackgroundImage = null;
            this.btnAmplitude.Font = null;
            this.btnAmplitude.Name = "btnAmplitude";
            this.sensorToolTip.SetToolTip(this.btnAmplitude, resources.GetString("btnAmplitude.ToolTip"));
            this.btnAmplitude.UseVisualStyleBackColor = true;
            this.btnAmplitude.Click += new System.EventHandler(this.btnAmplitude_Click);
            // 
            // btnConfigure
            // 
            resources.ApplyResources(this.btnConfigure, "btnConfigure");
            this.btnConfigure.BackgroundImage = null;
            this.btnConfigure.Font = null;
            this.btnConfigure.Name = "btnConfigure";
            this.sensorToolTip.SetToolTip(this.btnConfigure, resources.GetString("btnConfigure.ToolTip"));
            this.btnConfigure.UseVisualStyleBackColor = true;
            this.btnConfigure.Click += new System.EventHandler(this.btnConfigure_Click);
            // 
            // btnUnits
            // 
            resources.ApplyResources(this.btnUnits, "btnUnits");
            this.btnUnits.BackgroundImage = null;
            this.btnUnits.Font = null;
            this.btnUnits.Name = "btnUnits";
            this.sensorToolTip.SetToolTip(this.btnUnits, resources.GetString("btnUnits.ToolTip"));
            this.btnUnits.UseVisualStyleBackColor = true;
            this.btnUnits.Click += new System.EventHandler(this.btnUnits_Click);
            // 
            // btnType
            // 
            resources.ApplyResources(this.btnType, "btnType");
            this.btnType.BackgroundImage = null;
            this.btnType.Font = null;
            this.btnType.Name = "btnType";
            this.sensorToolTip.SetToolTip(this.btnType, resources.GetString("btnType.ToolTip"));
            this.btnType.UseVisualStyleBackColor = true;
            this.btnType.Click += new System.EventHandler(this.btnType_Click);
            // 
            // btnLogFolder
            // 
            resources.ApplyResources(this.btnLogFolder, "btnLogFolder");
            this.btnLogFolder.BackgroundImage = null;
            this.btnLogFolder.Font = null;
            this.btnLogFolder.Name = "btnLogFolder";
            this.sensorToolTip.SetToolTip(this.btnLogFolder, resources.GetString("btnLogFolder.ToolTip"));
            this.btnLogFolder.UseVisualStyleBackColor = true;
            this.btnLogFolder.Click += new System.EventHandler(this.btnLogFolder_Click);
            // 
            // _digitalDisplayPanel
            // 
            resources.ApplyResources(this._digitalDisplayPanel, "_digitalDisplayPanel");
            this._digitalDisplayPanel.BackColor = System.Drawing.Color.White;
            this._digitalDisplayPanel.BackgroundImage = null;
            this._digitalDisplayPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._digitalDisplayPanel.Font = null;
            this._digitalDisplayPanel.Name = "_digitalDisplayPanel";
            this.sensorToolTip.SetToolTip(this._digitalDisplayPanel, resources.GetString("_digitalDisplayPanel.ToolTip"));
            // 
            // _analogDisplayPanel
            // 
            resources.ApplyResources(this._analogDisplayPanel, "_analogDisplayPanel");
            this._analogDisplayPanel.BackColor = System.Drawing.Color.White;
            this._analogDisplayPanel.BackgroundImage = null;
            this._analogDisplayPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._analogDisplayPanel.Font = null;
            this._analogDisplayPanel.Name = "_analogDisplayPanel";
            this.sensorToolTip.SetToolTip(this._analogDisplayPanel, resources.GetString("_analogDisplayPanel.ToolTip"));
            // 
            // pnlUnitsButtonGroup
            // 
            resources.ApplyResources(this.pnlUnitsButtonGroup, "pnlUnitsButtonGroup");
            this.pnlUnitsButtonGroup.BackgroundImage = null;
            this.pnlUnitsButtonGroup.Controls.Add(this.btnEfficiencyPercentage, 0, 7);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnRho, 0, 6);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnReturnLossDecibel, 0, 5);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnVSWR, 0, 4);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnDecibelMilliWatts, 0, 2);
            this.pnlUnitsButtonGroup.Controls.Add(this.label1, 0, 0);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnWatts, 0, 1);
            this.pnlUnitsButtonGroup.Controls.Add(this.label2, 0, 3);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnReflectedPercentage, 0, 8);
            this.pnlUnitsButtonGroup.Font = null;
            this.pnlUnitsButtonGroup.Name = "pnlUnitsButtonGroup";
            this.sensorToolTip.SetToolTip(this.pnlUnitsButtonGroup, resources.GetString("pnlUnitsButtonGroup.ToolTip"));
            // 
            // btnEfficiencyPercentage
            // 
            resources.ApplyResources(this.btnEfficiencyPercentage, "btnEfficiencyPercentage");
            this.btnEfficiencyPercentage.BackgroundImage = null;
            this.btnEfficiencyPercentage.Font = null;
            this.btnEfficiencyPercentage.Name = "btnEfficiencyPercentage";
            this.sensorToolTip.SetToolTip(this.btnEfficiencyPercentage, resources.GetString("btnEfficiencyPercentage.ToolTip"));
            this.btnEfficiencyPercentage.UseVisualStyleBackColor = true;
            this.btnEfficiencyPercentage.Click += new System.EventHandler(this.efficiencyToolStripMenuItem_Click);
            // 
            // btnRho
            // 
            resources.ApplyResources(this.btnRho, "btnRho");
            this.btnRho.BackgroundImage = null;
            this.btnRho.Font = null;
            this.btnRho.Name = "btnRho";
            this.sensorToolTip.SetToolTip(this.btnRho, resources.GetString("btnRho.ToolTip"));
            this.btnRho.UseVisualStyleBackColor = true;
            this.btnRho.Click += new System.EventHandler(this.rhoToolStripMenuItem_Click);
            // 
            // btnReturnLossDecibel
            // 
            resources.ApplyResources(this.btnReturnLossDecibel, "btnReturnLossDecibel");
            this.btnReturnLossDecibel.BackgroundImage = null;
            this.btnReturnLossDecibel.Font = null;
            this.btnReturnLossDecibel.Name = "btnReturnLossDecibel";
            this.sensorToolTip.SetToolTip(this.btnReturnLossDecibel, resources.GetString("btnReturnLossDecibel.ToolTip"));
            this.btnReturnLossDecibel.UseVisualStyleBackColor = true;
            this.btnReturnLossDecibel.Click += new System.EventHandler(this.returnLossDecibelToolStripMenuItem_Click);
            // 
            // btnVSWR
            // 
            resources.ApplyResources(this.btnVSWR, "btnVSWR");
            this.btnVSWR.BackgroundImage = null;
            this.btnVSWR.Font = null;
            this.btnVSWR.Name = "btnVSWR";
            this.sensorToolTip.SetToolTip(this.btnVSWR, resources.GetString("btnVSWR.ToolTip"));
            this.btnVSWR.UseVisualStyleBackColor = true;
            this.btnVSWR.Click += new System.EventHandler(this.VSWRToolStripMenuItem_Click);
            // 
            // btnDecibelMilliWatts
            // 
            resources.ApplyResources(this.btnDecibelMilliWatts, "btnDecibelMilliWatts");
            this.btnDecibelMilliWatts.BackgroundImage = null;
            this.btnDecibelMilliWatts.Font = null;
            this.btnDecibelMilliWatts.Name = "btnDecibelMilliWatts";
            this.sensorToolTip.SetToolTip(this.btnDecibelMilliWatts, resources.GetString("btnDecibelMilliWatts.ToolTip"));
            this.btnDecibelMilliWatts.UseVisualStyleBackColor = true;
            this.btnDecibelMilliWatts.Click += new System.EventHandler(this.dBmToolStripMenuItem_Click);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            this.sensorToolTip.SetToolTip(this.label1, resources.GetString("label1.ToolTip"));
            // 
            // btnWatts
            // 
            resources.ApplyResources(this.btnWatts, "btnWatts");
            this.btnWatts.BackgroundImage = null;
            this.btnWatts.Font = null;
            this.btnWatts.Name = "btnWatts";
            this.sensorToolTip.SetToolTip(this.btnWatts, resources.GetString("btnWatts.ToolTip"));
            this.btnWatts.UseVisualStyleBackColor = true;
            this.btnWatts.Click += new System.EventHandler(this.wattsToolStripMenuItem_Click);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            this.sensorToolTip.SetToolTip(this.label2, resources.GetString("label2.ToolTip"));
            // 
            // btnReflectedPercentage
            // 
            resources.ApplyResources(this.btnReflectedPercentage, "btnReflectedPercentage");
            this.btnReflectedPercentage.BackgroundImage = null;
            this.btnReflectedPercentage.Font = null;
            this.btnReflectedPercentage.Name = "btnReflectedPercentage";
            this.sensorToolTip.SetToolTip(this.btnReflectedPercentage, resources.GetString("btnReflectedPercentage.ToolTip"));
            this.btnReflectedPercentage.UseVisualStyleBackColor = true;
            this.btnReflectedPercentage.Click += new System.EventHandler(this.reflectedToolStripMenuItem_Click);
            // 
            // pnlTop
            // 
            resources.ApplyResources(this.pnlTop, "pnlTop");
            this.pnlTop.BackgroundImage = null;
            this.pnlTop.Controls.Add(this.lblStreamingStatus, 3, 0);
            this.pnlTop.Controls.Add(this.lblCurrentTime, 1, 0);
            this.pnlTop.Controls.Add(this.lblSensorName, 0, 0);
            this.pnlTop.Controls.Add(this.lblLoggingStatus, 2, 0);
            this.pnlTop.Font = null;
            this.pnlTop.Name = "pnlTop";
            this.sensorToolTip.SetToolTip(this.pnlTop, resources.GetString("pnlTop.ToolTip"));
            // 
            // lblStreamingStatus
            // 
            resources.ApplyResources(this.lblStreamingStatus, "lblStreamingStatus");
            this.lblStreamingStatus.Name = "lblStreamingStatus";
            this.sensorToolTip.SetToolTip(this.lblStreamingStatus, resources.GetString("lblStreamingStatus.ToolTip"));
            // 
            // lblCurrentTime
            // 
            resources.ApplyResources(this.lblCurrentTime, "lblCurrentTime");
            this.lblCurrentTime.Font = null;
            this.lblCurrentTime.Name = "lblCurrentTime";
            this.sensorToolTip.SetToolTip(this.lblCurrentTime, resources.GetString("lblCurrentTime.ToolTip"));
            // 
            // lblSensorName
            // 
            resources.ApplyResources(this.lblSensorName, "lblSensorName");
            this.lblSensorName.Font = null;
            this.lblSensorName.Name = "lblSensorName";
            this.sensorToolTip.SetToolTip(this.lblSensorName, resources.GetString("lblSensorName.ToolTip"));
            // 
            // lblLoggingStatus
            // 
            resources.ApplyResources(this.lblLoggingStatus, "lblLoggingStatus");
            this.lblLoggingStatus.Name = "lblLoggingStatus";
            this.sensorToolTip.SetToolTip(this.lblLoggingStatus, resources.GetString("lblLoggingStatus.ToolTip"));
            // 
            // pnlTypeButtonGroup
            // 
            resources.ApplyResources(this.pnlTypeButtonGroup, "pnlTypeButtonGroup");
            this.pnlTypeButtonGroup.BackgroundImage = null;
            this.pnlTypeButtonGroup.Controls.Add(this.btnFowardPeakAverage, 0, 4);
            this.pnlTypeButtonGroup.Controls.Add(this.btnForwardPeak, 0, 3);
            this.pnlTypeButtonGroup.Controls.Add(this.btnMatch, 0, 2);
            this.pnlTypeButtonGroup.Controls.Add(this.btnReflectedAverage, 0, 1);
            this.pnlTypeButtonGroup.Controls.Add(this.btnForwardAverage, 0, 0);
            this.pnlTypeButtonGroup.Font = null;
            this.pnlTypeButtonGroup.Name = "pnlTypeButtonGroup";
            this.sensorToolTip.SetToolTip(this.pnlTypeButtonGroup, resources.GetString("pnlTypeButtonGroup.ToolTip"));
            // 
            // btnFowardPeakAverage
            // 
            resources.ApplyResources(this.btnFowardPeakAverage, "btnFowardPeakAverage");
            this.btnFowardPeakAverage.BackgroundImage = null;
            this.btnFowardPeakAverage.Font = null;
            this.btnFowardPeakAverage.Name = "btnFowardPeakAverage";
            this.sensorToolTip.SetToolTip(this.btnFowardPeakAverage, resources.GetString("btnFowardPeakAverage.ToolTip"));
            this.btnFowardPeakAverage.UseVisualStyleBackColor = true;
            this.btnFowardPeakAverage.Click += new System.EventHandler(this.forwardPeakAverageToolStripMenuItem_Click);
            // 
            // btnForwardPeak
            // 
            resources.ApplyResources(this.btnForwardPeak, "btnForwardPeak");
            this.btnForwardPeak.BackgroundImage = null;
            this.btnForwardPeak.Font = null;
            this.btnForwardPeak.Name = "btnForwardPeak";
            this.sensorToolTip.SetToolTip(this.btnForwardPeak, resources.GetString("btnForwardPeak.ToolTip"));
            this.btnForwardPeak.UseVisualStyleBackColor = true;
            this.btnForwardPeak.Click += new System.EventHandler(this.forwardPeakToolStripMenuItem_Click);
            // 
            // btnMatch
            // 
            resources.ApplyResources(this.btnMatch, "btnMatch");
            this.btnMatch.BackgroundImage = null;
            this.btnMatch.Font = null;
            this.btnMatch.Name = "btnMatch";
            this.sensorToolTip.SetToolTip(this.btnMatch, resources.GetString("btnMatch.ToolTip"));
            this.btnMatch.UseVisualStyleBackColor = true;
            this.btnMatch.Click += new System.EventHandler(this.matchToolStripMenuItem_Click);
            // 
            // btnReflectedAverage
            // 
            resources.ApplyResources(this.btnReflectedAverage, "btnReflectedAverage");
            this.btnReflectedAverage.BackgroundImage = null;
            this.btnReflectedAverage.Font = null;
            this.btnReflectedAverage.Name = "btnReflectedAverage";
            this.sensorToolTip.SetToolTip(this.btnReflectedAverage, resources.GetString("btnReflectedAverage.ToolTip"));
            this.btnReflectedAverage.UseVisualStyleBackColor = true;
            this.btnReflectedAverage.Click += new System.EventHandler(this.reflectedAverageToolStripMenuItem_Click);
            // 
            // btnForwardAverage
            // 
            resources.ApplyResources(this.btnForwardAverage, "btnForwardAverage");
            this.btnForwardAverage.BackgroundImage = null;
            this.btnForwardAverage.Font = null;
            this.btnForwardAverage.Name = "btnForwardAverage";
            this.sensorToolTip.SetToolTip(this.btnForwardAverage, resources.GetString("btnForwardAverage.ToolTip"));
            this.btnForwardAverage.UseVisualStyleBackColor = true;
            this.btnForwardAverage.Click += new System.EventHandler(this.forwardAverageToolStripMenuItem_Click);
            // 
            // pnlConfigureButtonGroup
            // 
            resources.ApplyResources(this.pnlConfigureButtonGroup, "pnlConfigureButtonGroup");
            this.pnlConfigureButtonGroup.BackgroundImage = null;
            this.pnlConfigureButtonGroup.Controls.Add(this.btnForwardReflectedRatio, 0, 3);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnReflectedScale, 0, 2);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnForwardScale, 0, 1);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnElements, 0, 0);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnMeterRange, 0, 6);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnMatchOffset, 0, 5);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnInputOffset, 0, 4);
            this.pnlConfigureButtonGroup.Font = null;
            this.pnlConfigureButtonGroup.Name = "pnlConfigureButtonGroup";
            this.sensorToolTip.SetToolTip(this.pnlConfigureButtonGroup, resources.GetString("pnlConfigureButtonGroup.ToolTip"));
            // 
            // btnForwardReflectedRatio
            // 
            resources.ApplyResources(this.btnForwardReflectedRatio, "btnForwardReflectedRatio");
            this.btnForwardReflectedRatio.BackgroundImage = null;
            this.btnForwardReflectedRatio.Font = null;
            this.btnForwardReflectedRatio.Name = "btnForwardReflectedRatio";
            this.sensorToolTip.SetToolTip(this.btnForwardReflectedRatio, resources.GetString("btnForwardReflectedRatio.ToolTip"));
            this.btnForwardReflectedRatio.UseVisualStyleBackColor = true;
            this.btnForwardReflectedRatio.Click += new System.EventHandler(this.forwardReflectRatioToolStripMenuItem_Click);
            // 
            // btnReflectedScale
            // 
            resources.ApplyResources(this.btnReflectedScale, "btnReflectedScale");
            this.btnReflectedScale.BackgroundImage = null;
            this.btnReflectedScale.Font = null;
            this.btnReflectedScale.Name = "btnReflectedScale";
            this.sensorToolTip.SetToolTip(this.btnReflectedScale, resources.GetString("btnReflectedScale.ToolTip"));
            this.btnReflectedScale.UseVisualStyleBackColor = true;
            this.btnReflectedScale.Click += new System.EventHandler(this.btnReflectedScale_Click);
            // 
            // btnForwardScale
            // 
            resources.ApplyResources(this.btnForwardScale, "btnForwardScale");
            this.btnForwardScale.BackgroundImage = null;
            this.btnForwardScale.Font = null;
            this.btnForwardScale.Name = "btnForwardScale";
            this.sensorToolTip.SetToolTip(this.btnForwardScale, resources.GetString("btnForwardScale.ToolTip"));
            this.btnForwardScale.UseVisualStyleBackColor = true;
            this.btnForwardScale.Click += new System.EventHandler(this.btnForwardScale_Click);
            // 
            // btnElements
            // 
            resources.ApplyResources(this.btnElements, "btnElements");
            this.btnElements.BackgroundImage = null;
            this.btnElements.Font = null;
            this.btnElements.Name = "btnElements";
            this.sensorToolTip.SetToolTip(this.btnElements, resources.GetString("btnElements.ToolTip"));
            this.btnElements.UseVisualStyleBackColor = true;
            this.btnElements.Click += new System.EventHandler(this.btnElements_Click);
            // 
            // btnMeterRange
            // 
            resources.ApplyResources(this.btnMeterRange, "btnMeterRange");
            this.btnMeterRange.BackgroundImage = null;
            this.btnMeterRange.Font = null;
            this.btnMeterRange.Name = "btnMeterRange";
            this.sensorToolTip.SetToolTip(this.btnMeterRange, resources.GetString("btnMeterRange.ToolTip"));
            this.btnMeterRange.UseVisualStyleBackColor = true;
            this.btnMeterRange.Click += new System.EventHandler(this.btnMeterRange_Click);
            // 
            // btnMatchOffset
            // 
            resources.ApplyResources(this.btnMatchOffset, "btnMatchOffset");
            this.btnMatchOffset.BackgroundImage = null;
            this.btnMatchOffset.Font = null;
            this.btnMatchOffset.Name = "btnMatchOffset";
            this.sensorToolTip.SetToolTip(this.btnMatchOffset, resources.GetString("btnMatchOffset.ToolTip"));
            this.btnMatchOffset.UseVisualStyleBackColor = true;
            this.btnMatchOffset.Click += new System.EventHandler(this.matchOffsetToolStripMenuItem_Click);
            // 
            // btnInputOffset
            // 
            resources.ApplyResources(this.btnInputOffset, "btnInputOffset");
            this.btnInputOffset.BackgroundImage = null;
            this.btnInputOffset.Font = null;
            this.btnInputOffset.Name = "btnInputOffset";
            this.sensorToolTip.SetToolTip(this.btnInputOffset, resources.GetString("btnInputOffset.ToolTip"));
            this.btnInputOffset.UseVisualStyleBackColor = true;
            this.btnInputOffset.Click += new System.EventHandler(this.inputOffsetToolStripMenuItem_Click);
            // 
            // viewToolStripMenuItem
            // 
            resources.ApplyResources(this.viewToolStripMenuItem, "viewToolStripMenuItem");
            this.viewToolStripMenuItem.BackgroundImage = null;
            this.viewToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.showHideButtonsToolStripMenuItem,
            this.showHideDetailsToolStripMenuItem,
            this.fullscreenModeToolStripMenuItem,
            this.toolStripSeparator1,
            this.displayStyleToolStripMenuItem});
            this.viewToolStripMenuItem.Name = "viewToolStripMenuItem";
            this.viewToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // showHideButtonsToolStripMenuItem
            // 
            resources.ApplyResources(this.showHideButtonsToolStripMenuItem, "showHideButtonsToolStripMenuItem");
            this.showHideButtonsToolStripMenuItem.BackgroundImage = null;
            this.showHideButtonsToolStripMenuItem.Checked = true;
            this.showHideButtonsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.showHideButtonsToolStripMenuItem.Name = "showHideButtonsToolStripMenuItem";
            this.showHideButtonsToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.showHideButtonsToolStripMenuItem.Click += new System.EventHandler(this.showHideButtonsToolStripMenuItem_Click);
            // 
            // showHideDetailsToolStripMenuItem
            // 
            resources.ApplyResources(this.showHideDetailsToolStripMenuItem, "showHideDetailsToolStripMenuItem");
            this.showHideDetailsToolStripMenuItem.BackgroundImage = null;
            this.showHideDetailsToolStripMenuItem.Checked = true;
            this.showHideDetailsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.showHideDetailsToolStripMenuItem.Name = "showHideDetailsToolStripMenuItem";
            this.showHideDetailsToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.showHideDetailsToolStripMenuItem.Click += new System.EventHandler(this.showHideDetailsToolStripMenuItem_Click);
            // 
            // fullscreenModeToolStripMenuItem
            // 
            resources.ApplyResources(this.fullscreenModeToolStripMenuItem, "fullscreenModeToolStripMenuItem");
            this.fullscreenModeToolStripMenuItem.BackgroundImage = null;
            this.fullscreenModeToolStripMenuItem.Name = "fullscreenModeToolStripMenuItem";
            this.fullscreenModeToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.fullscreenModeToolStripMenuItem.Click += new System.EventHandler(this.fullscreenModeToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            // 
            // displayStyleToolStripMenuItem
            // 
            resources.ApplyResources(this.displayStyleToolStripMenuItem, "displayStyleToolStripMenuItem");
            this.displayStyleToolStripMenuItem.BackgroundImage = null;
            this.displayStyleToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.digitalToolStripMenuItem,
            this.analogToolStripMenuItem,
            this.chartToolStripMenuItem});
            this.displayStyleToolStripMenuItem.Name = "displayStyleToolStripMenuItem";
            this.displayStyleToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // digitalToolStripMenuItem
            // 
            resources.ApplyResources(this.digitalToolStripMenuItem, "digitalToolStripMenuItem");
            this.digitalToolStripMenuItem.BackgroundImage = null;
            this.digitalToolStripMenuItem.Checked = true;
            this.digitalToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.digitalToolStripMenuItem.Name = "digitalToolStripMenuItem";
            this.digitalToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.digitalToolStripMenuItem.Click += new System.EventHandler(this.digitalToolStripMenuItem_Click);
            // 
            // analogToolStripMenuItem
            // 
            resources.ApplyResources(this.analogToolStripMenuItem, "analogToolStripMenuItem");
            this.analogToolStripMenuItem.BackgroundImage = null;
            this.analogToolStripMenuItem.Name = "analogToolStripMenuItem";
            this.analogToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.analogToolStripMenuItem.Click += new System.EventHandler(this.analogToolStripMenuItem_Click);
            // 
            // chartToolStripMenuItem
            // 
            resources.ApplyResources(this.chartToolStripMenuItem, "chartToolStripMenuItem");
            this.chartToolStripMenuItem.BackgroundImage = null;
            this.chartToolStripMenuItem.Name = "chartToolStripMenuItem";
            this.chartToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.chartToolStripMenuItem.Click += new System.EventHandler(this.chartToolStripMenuItem_Click);
            // 
            // typeToolStripMenuItem
            // 
            resources.ApplyResources(this.typeToolStripMenuItem, "typeToolStripMenuItem");
            this.typeToolStripMenuItem.BackgroundImage = null;
            this.typeToolStripMenuItem.CheckOnClick = true;
            this.typeToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.forwardAverageToolStripMenuItem,
            this.reflectedAverageToolStripMenuItem,
            this.matchToolStripMenuItem,
            this.forwardPeakToolStripMenuItem,
            this.forwardPeakAverageToolStripMenuItem});
            this.typeToolStripMenuItem.Name = "typeToolStripMenuItem";
            this.typeToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // forwardAverageToolStripMenuItem
            // 
            resources.ApplyResources(this.forwardAverageToolStripMenuItem, "forwardAverageToolStripMenuItem");
            this.forwardAverageToolStripMenuItem.BackgroundImage = null;
            this.forwardAverageToolStripMenuItem.Checked = true;
            this.forwardAverageToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.forwardAverageToolStripMenuItem.Name = "forwardAverageToolStripMenuItem";
            this.forwardAverageToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.forwardAverageToolStripMenuItem.Click += new System.EventHandler(this.forwardAverageToolStripMenuItem_Click);
            // 
            // reflectedAverageToolStripMenuItem
            // 
            resources.ApplyResources(this.reflectedAverageToolStripMenuItem, "reflectedAverageToolStripMenuItem");
            this.reflectedAverageToolStripMenuItem.BackgroundImage = null;
            this.reflectedAverageToolStripMenuItem.Name = "reflectedAverageToolStripMenuItem";
            this.reflectedAverageToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.reflectedAverageToolStripMenuItem.Click += new System.EventHandler(this.reflectedAverageToolStripMenuItem_Click);
            // 
            // matchToolStripMenuItem
            // 
            resources.ApplyResources(this.matchToolStripMenuItem, "matchToolStripMenuItem");
            this.matchToolStripMenuItem.BackgroundImage = null;
            this.matchToolStripMenuItem.Name = "matchToolStripMenuItem";
            this.matchToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.matchToolStripMenuItem.Click += new System.EventHandler(this.matchToolStripMenuItem_Click);
            // 
            // forwardPeakToolStripMenuItem
            // 
            resources.ApplyResources(this.forwardPeakToolStripMenuItem, "forwardPeakToolStripMenuItem");
            this.forwardPeakToolStripMenuItem.BackgroundImage = null;
            this.forwardPeakToolStripMenuItem.Name = "forwardPeakToolStripMenuItem";
            this.forwardPeakToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.forwardPeakToolStripMenuItem.Click += new System.EventHandler(this.forwardPeakToolStripMenuItem_Click);
            // 
            // forwardPeakAverageToolStripMenuItem
            // 
            resources.ApplyResources(this.forwardPeakAverageToolStripMenuItem, "forwardPeakAverageToolStripMenuItem");
            this.forwardPeakAverageToolStripMenuItem.BackgroundImage = null;
            this.forwardPeakAverageToolStripMenuItem.Name = "forwardPeakAverageToolStripMenuItem";
            this.forwardPeakAverageToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.forwardPeakAverageToolStripMenuItem.Click += new System.EventHandler(this.forwardPeakAverageToolStripMenuItem_Click);
            // 
            // unitsToolStripMenuItem
            // 
            resources.ApplyResources(this.unitsToolStripMenuItem, "unitsToolStripMenuItem");
            this.unitsToolStripMenuItem.BackgroundImage = null;
            this.unitsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.powerUnitsToolStripMenuItem,
            this.matchUnitsToolStripMenuItem});
            this.unitsToolStripMenuItem.Name = "unitsToolStripMenuItem";
            this.unitsToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // powerUnitsToolStripMenuItem
            // 
            resources.ApplyResources(this.powerUnitsToolStripMenuItem, "powerUnitsToolStripMenuItem");
            this.powerUnitsToolStripMenuItem.BackgroundImage = null;
            this.powerUnitsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.wattsToolStripMenuItem,
            this.dBmToolStripMenuItem});
            this.powerUnitsToolStripMenuItem.Name = "powerUnitsToolStripMenuItem";
            this.powerUnitsToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // wattsToolStripMenuItem
            // 
            resources.ApplyResources(this.wattsToolStripMenuItem, "wattsToolStripMenuItem");
            this.wattsToolStripMenuItem.BackgroundImage = null;
            this.wattsToolStripMenuItem.Checked = true;
            this.wattsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.wattsToolStripMenuItem.Name = "wattsToolStripMenuItem";
            this.wattsToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.wattsToolStripMenuItem.Click += new System.EventHandler(this.wattsToolStripMenuItem_Click);
            // 
            // dBmToolStripMenuItem
            // 
            resources.ApplyResources(this.dBmToolStripMenuItem, "dBmToolStripMenuItem");
            this.dBmToolStripMenuItem.BackgroundImage = null;
            this.dBmToolStripMenuItem.Name = "dBmToolStripMenuItem";
            this.dBmToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.dBmToolStripMenuItem.Click += new System.EventHandler(this.dBmToolStripMenuItem_Click);
            // 
            // matchUnitsToolStripMenuItem
            // 
            resources.ApplyResources(this.matchUnitsToolStripMenuItem, "matchUnitsToolStripMenuItem");
            this.matchUnitsToolStripMenuItem.BackgroundImage = null;
            this.matchUnitsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.VSWRToolStripMenuItem,
            this.returnLossDecibelToolStripMenuItem,
            this.rhoToolStripMenuItem,
            this.efficiencyToolStripMenuItem,
            this.reflectedToolStripMenuItem});
            this.matchUnitsToolStripMenuItem.Name = "matchUnitsToolStripMenuItem";
            this.matchUnitsToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // VSWRToolStripMenuItem
            // 
            resources.ApplyResources(this.VSWRToolStripMenuItem, "VSWRToolStripMenuItem");
            this.VSWRToolStripMenuItem.BackgroundImage = null;
            this.VSWRToolStripMenuItem.Checked = true;
            this.VSWRToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.VSWRToolStripMenuItem.Name = "VSWRToolStripMenuItem";
            this.VSWRToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.VSWRToolStripMenuItem.Click += new System.EventHandler(this.VSWRToolStripMenuItem_Click);
            // 
            // returnLossDecibelToolStripMenuItem
            // 
            resources.ApplyResources(this.returnLossDecibelToolStripMenuItem, "returnLossDecibelToolStripMenuItem");
            this.returnLossDecibelToolStripMenuItem.BackgroundImage = null;
            this.returnLossDecibelToolStripMenuItem.Name = "returnLossDecibelToolStripMenuItem";
            this.returnLossDecibelToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.returnLossDecibelToolStripMenuItem.Click += new System.EventHandler(this.returnLossDecibelToolStripMenuItem_Click);
            // 
            // rhoToolStripMenuItem
            // 
            resources.ApplyResources(this.rhoToolStripMenuItem, "rhoToolStripMenuItem");
            this.rhoToolStripMenuItem.BackgroundImage = null;
            this.rhoToolStripMenuItem.Name = "rhoToolStripMenuItem";
            this.rhoToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.rhoToolStripMenuItem.Click += new System.EventHandler(this.rhoToolStripMenuItem_Click);
            // 
            // efficiencyToolStripMenuItem
            // 
            resources.ApplyResources(this.efficiencyToolStripMenuItem, "efficiencyToolStripMenuItem");
            this.efficiencyToolStripMenuItem.BackgroundImage = null;
            this.efficiencyToolStripMenuItem.Name = "efficiencyToolStripMenuItem";
            this.efficiencyToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.efficiencyToolStripMenuItem.Click += new System.EventHandler(this.efficiencyToolStripMenuItem_Click);
            // 
            // reflectedToolStripMenuItem
            // 
            resources.ApplyResources(this.reflectedToolStripMenuItem, "reflectedToolStripMenuItem");
            this.reflectedToolStripMenuItem.BackgroundImage = null;
            this.reflectedToolStripMenuItem.Name = "reflectedToolStripMenuItem";
            this.reflectedToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.reflectedToolStripMenuItem.Click += new System.EventHandler(this.reflectedToolStripMenuItem_Click);
            // 
            // configureToolStripMenuItem
            // 
            resources.ApplyResources(this.configureToolStripMenuItem, "configureToolStripMenuItem");
            this.configureToolStripMenuItem.BackgroundImage = null;
            this.configureToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.elementToolStripMenuItem,
            this.forwardScaleToolStripMenuItem,
            this.reflectedScaleToolStripMenuItem,
            this.forwardReflectRatioToolStripMenuItem,
            this.inputOffsetToolStripMenuItem,
            this.matchOffsetToolStripMenuItem,
            this.rangeToolStripMenuItem});
            this.configureToolStripMenuItem.Name = "configureToolStripMenuItem";
            this.configureToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // elementToolStripMenuItem
            // 
            resources.ApplyResources(this.elementToolStripMenuItem, "elementToolStripMenuItem");
            this.elementToolStripMenuItem.BackgroundImage = null;
            this.elementToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.DPMToolStripMenuItem,
            this.fourtyThreeToolStripMenuItem});
            this.elementToolStripMenuItem.Name = "elementToolStripMenuItem";
            this.elementToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // DPMToolStripMenuItem
            // 
            resources.ApplyResources(this.DPMToolStripMenuItem, "DPMToolStripMenuItem");
            this.DPMToolStripMenuItem.BackgroundImage = null;
            this.DPMToolStripMenuItem.Checked = true;
            this.DPMToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.DPMToolStripMenuItem.Name = "DPMToolStripMenuItem";
            this.DPMToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.DPMToolStripMenuItem.Click += new System.EventHandler(this.DPMToolStripMenuItem_Click);
            // 
            // fourtyThreeToolStripMenuItem
            // 
            resources.ApplyResources(this.fourtyThreeToolStripMenuItem, "fourtyThreeToolStripMenuItem");
            this.fourtyThreeToolStripMenuItem.BackgroundImage = null;
            this.fourtyThreeToolStripMenuItem.Name = "fourtyThreeToolStripMenuItem";
            this.fourtyThreeToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.fourtyThreeToolStripMenuItem.Click += new System.EventHandler(this.fourtyThreeToolStripMenuItem_Click);
            // 
            // forwardScaleToolStripMenuItem
            // 
            resources.ApplyResources(this.forwardScaleToolStripMenuItem, "forwardScaleToolStripMenuItem");
            this.forwardScaleToolStripMenuItem.BackgroundImage = null;
            this.forwardScaleToolStripMenuItem.Name = "forwardScaleToolStripMenuItem";
            this.forwardScaleToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // reflectedScaleToolStripMenuItem
            // 
            resources.ApplyResources(this.reflectedScaleToolStripMenuItem, "reflectedScaleToolStripMenuItem");
            this.reflectedScaleToolStripMenuItem.BackgroundImage = null;
            this.reflectedScaleToolStripMenuItem.Name = "reflectedScaleToolStripMenuItem";
            this.reflectedScaleToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // forwardReflectRatioToolStripMenuItem
            // 
            resources.ApplyResources(this.forwardReflectRatioToolStripMenuItem, "forwardReflectRatioToolStripMenuItem");
            this.forwardReflectRatioToolStripMenuItem.BackgroundImage = null;
            this.forwardReflectRatioToolStripMenuItem.Name = "forwardReflectRatioToolStripMenuItem";
            this.forwardReflectRatioToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.forwardReflectRatioToolStripMenuItem.Click += new System.EventHandler(this.forwardReflectRatioToolStripMenuItem_Click);
            // 
            // inputOffsetToolStripMenuItem
            // 
            resources.ApplyResources(this.inputOffsetToolStripMenuItem, "inputOffsetToolStripMenuItem");
            this.inputOffsetToolStripMenuItem.BackgroundImage = null;
            this.inputOffsetToolStripMenuItem.Name = "inputOffsetToolStripMenuItem";
            this.inputOffsetToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.inputOffsetToolStripMenuItem.Click += new System.EventHandler(this.inputOffsetToolStripMenuItem_Click);
            // 
            // matchOffsetToolStripMenuItem
            // 
            resources.ApplyResources(this.matchOffsetToolStripMenuItem, "matchOffsetToolStripMenuItem");
            this.matchOffsetToolStripMenuItem.BackgroundImage = null;
            this.matchOffsetToolStripMenuItem.Name = "matchOffsetToolStripMenuItem";
            this.matchOffsetToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.matchOffsetToolStripMenuItem.Click += new System.EventHandler(this.matchOffsetToolStripMenuItem_Click);
            // 
            // rangeToolStripMenuItem
            // 
            resources.ApplyResources(this.rangeToolStripMenuItem, "rangeToolStripMenuItem");
            this.rangeToolStripMenuItem.BackgroundImage = null;
            this.rangeToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.rangeAutoToolStripMenuItem,
            this.rangeFullToolStripMenuItem});
            this.rangeToolStripMenuItem.Name = "rangeToolStripMenuItem";
            this.rangeToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // rangeAutoToolStripMenuItem
            // 
            resources.ApplyResources(this.rangeAutoToolStripMenuItem, "rangeAutoToolStripMenuItem");
            this.rangeAutoToolStripMenuItem.BackgroundImage = null;
            this.rangeAutoToolStripMenuItem.Checked = true;
            this.rangeAutoToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.rangeAutoToolStripMenuItem.Name = "rangeAutoToolStripMenuItem";
            this.rangeAutoToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.rangeAutoToolStripMenuItem.Click += new System.EventHandler(this.rangeAutoToolStripMenuItem_Click);
            // 
            // rangeFullToolStripMenuItem
            // 
            resources.ApplyResources(this.rangeFullToolStripMenuItem, "rangeFullToolStripMenuItem");
            this.rangeFullToolStripMenuItem.BackgroundImage = null;
            this.rangeFullToolStripMenuItem.Name = "rangeFullToolStripMenuItem";
            this.rangeFullToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.rangeFullToolStripMenuItem.Click += new System.EventHandler(this.rangeFullToolStripMenuItem_Click);
            // 
            // amplitudeToolStripMenuItem
            // 
            resources.ApplyResources(this.amplitudeToolStripMenuItem, "amplitudeToolStripMenuItem");
            this.amplitudeToolStripMenuItem.BackgroundImage = null;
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
            this.amplitudeToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // zeroToolStripMenuItem
            // 
            resources.ApplyResources(this.zeroToolStripMenuItem, "zeroToolStripMenuItem");
            this.zeroToolStripMenuItem.BackgroundImage = null;
            this.zeroToolStripMenuItem.Name = "zeroToolStripMenuItem";
            this.zeroToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.zeroToolStripMenuItem.Click += new System.EventHandler(this.zeroToolStripMenuItem_Click);
            // 
            // smoothingToolStripMenuItem
            // 
            resources.ApplyResources(this.smoothingToolStripMenuItem, "smoothingToolStripMenuItem");
            this.smoothingToolStripMenuItem.BackgroundImage = null;
            this.smoothingToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.smoothingEnabledToolStripMenuItem,
            this.toolStripSeparator4,
            this.specifyNumberOfReadingsToolStripMenuItem});
            this.smoothingToolStripMenuItem.Name = "smoothingToolStripMenuItem";
            this.smoothingToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // smoothingEnabledToolStripMenuItem
            // 
            resources.ApplyResources(this.smoothingEnabledToolStripMenuItem, "smoothingEnabledToolStripMenuItem");
            this.smoothingEnabledToolStripMenuItem.BackgroundImage = null;
            this.smoothingEnabledToolStripMenuItem.Name = "smoothingEnabledToolStripMenuItem";
            this.smoothingEnabledToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.smoothingEnabledToolStripMenuItem.Click += new System.EventHandler(this.smoothingEnabledToolStripMenuItem_Click);
            // 
            // toolStripSeparator4
            // 
            resources.ApplyResources(this.toolStripSeparator4, "toolStripSeparator4");
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            // 
            // specifyNumberOfReadingsToolStripMenuItem
            // 
            resources.ApplyResources(this.specifyNumberOfReadingsToolStripMenuItem, "specifyNumberOfReadingsToolStripMenuItem");
            this.specifyNumberOfReadingsToolStripMenuItem.BackgroundImage = null;
            this.specifyNumberOfReadingsToolStripMenuItem.Name = "specifyNumberOfReadingsToolStripMenuItem";
            this.specifyNumberOfReadingsToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.specifyNumberOfReadingsToolStripMenuItem.Click += new System.EventHandler(this.specifyNumberOfReadingsToolStripMenuItem_Click);
            // 
            // relativeReferenceToolStripMenuItem
            // 
            resources.ApplyResources(this.relativeReferenceToolStripMenuItem, "relativeReferenceToolStripMenuItem");
            this.relativeReferenceToolStripMenuItem.BackgroundImage = null;
            this.relativeReferenceToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.relativeReferenceEnabledToolStripMenuItem,
            this.toolStripSeparator5,
            this.specifyReferenceToolStripMenuItem});
            this.relativeReferenceToolStripMenuItem.Name = "relativeReferenceToolStripMenuItem";
            this.relativeReferenceToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // relativeReferenceEnabledToolStripMenuItem
            // 
            resources.ApplyResources(this.relativeReferenceEnabledToolStripMenuItem, "relativeReferenceEnabledToolStripMenuItem");
            this.relativeReferenceEnabledToolStripMenuItem.BackgroundImage = null;
            this.relativeReferenceEnabledToolStripMenuItem.Name = "relativeReferenceEnabledToolStripMenuItem";
            this.relativeReferenceEnabledToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.relativeReferenceEnabledToolStripMenuItem.Click += new System.EventHandler(this.relativeReferenceEnabledToolStripMenuItem_Click);
            // 
            // toolStripSeparator5
            // 
            resources.ApplyResources(this.toolStripSeparator5, "toolStripSeparator5");
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            // 
            // specifyReferenceToolStripMenuItem
            // 
            resources.ApplyResources(this.specifyReferenceToolStripMenuItem, "specifyReferenceToolStripMenuItem");
            this.specifyReferenceToolStripMenuItem.BackgroundImage = null;
            this.specifyReferenceToolStripMenuItem.Name = "specifyReferenceToolStripMenuItem";
            this.specifyReferenceToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.specifyReferenceToolStripMenuItem.Click += new System.EventHandler(this.specifyReferenceToolStripMenuItem_Click);
            // 
            // toolStripSeparator9
            // 
            resources.ApplyResources(this.toolStripSeparator9, "toolStripSeparator9");
            this.toolStripSeparator9.Name = "toolStripSeparator9";
            // 
            // holdToolStripMenuItem
            // 
            resources.ApplyResources(this.holdToolStripMenuItem, "holdToolStripMenuItem");
            this.holdToolStripMenuItem.BackgroundImage = null;
            this.holdToolStripMenuItem.Checked = true;
            this.holdToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.holdToolStripMenuItem.Name = "holdToolStripMenuItem";
            this.holdToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.holdToolStripMenuItem.Click += new System.EventHandler(this.holdToolStripMenuItem_Click);
            // 
            // toolStripSeparator3
            // 
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            // 
            // runToolStripMenuItem
            // 
            resources.ApplyResources(this.runToolStripMenuItem, "runToolStripMenuItem");
            this.runToolStripMenuItem.BackgroundImage = null;
            this.runToolStripMenuItem.Name = "runToolStripMenuItem";
            this.runToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.runToolStripMenuItem.Click += new System.EventHandler(this.runToolStripMenuItem_Click);
            // 
            // maxHoldToolStripMenuItem
            // 
            resources.ApplyResources(this.maxHoldToolStripMenuItem, "maxHoldToolStripMenuItem");
            this.maxHoldToolStripMenuItem.BackgroundImage = null;
            this.maxHoldToolStripMenuItem.Name = "maxHoldToolStripMenuItem";
            this.maxHoldToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.maxHoldToolStripMenuItem.Click += new System.EventHandler(this.maxHoldToolStripMenuItem_Click);
            // 
            // sensorMenuStrip
            // 
            resources.ApplyResources(this.sensorMenuStrip, "sensorMenuStrip");
            this.sensorMenuStrip.BackgroundImage = null;
            this.sensorMenuStrip.Font = null;
            this.sensorMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.configureToolStripMenuItem,
            this.typeToolStripMenuItem,
            this.amplitudeToolStripMenuItem,
            this.unitsToolStripMenuItem,
            this.limitsToolStripMenuItem,
            this.fileToolStripMenuItem,
            this.viewToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.sensorMenuStrip.Name = "sensorMenuStrip";
            this.sensorToolTip.SetToolTip(this.sensorMenuStrip, resources.GetString("sensorMenuStrip.ToolTip"));
            // 
            // limitsToolStripMenuItem
            // 
            resources.ApplyResources(this.limitsToolStripMenuItem, "limitsToolStripMenuItem");
            this.limitsToolStripMenuItem.BackgroundImage = null;
            this.limitsToolStripMenuItem.Name = "limitsToolStripMenuItem";
            this.limitsToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.limitsToolStripMenuItem.Click += new System.EventHandler(this.limitsToolStripMenuItem_Click);
            // 
            // fileToolStripMenuItem
            // 
            resources.ApplyResources(this.fileToolStripMenuItem, "fileToolStripMenuItem");
            this.fileToolStripMenuItem.BackgroundImage = null;
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.quickSaveDataToolStripMenuItem,
            this.labelSaveDataToolStripMenuItem,
            this.toolStripSeparator10,
            this.enableDataLoggingToolStripMenuItem,
            this.loggingSettingsToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // quickSaveDataToolStripMenuItem
            // 
            resources.ApplyResources(this.quickSaveDataToolStripMenuItem, "quickSaveDataToolStripMenuItem");
            this.quickSaveDataToolStripMenuItem.BackgroundImage = null;
            this.quickSaveDataToolStripMenuItem.Name = "quickSaveDataToolStripMenuItem";
            this.quickSaveDataToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.quickSaveDataToolStripMenuItem.Click += new System.EventHandler(this.quickSaveDataToolStripMenuItem_Click);
            // 
            // labelSaveDataToolStripMenuItem
            // 
            resources.ApplyResources(this.labelSaveDataToolStripMenuItem, "labelSaveDataToolStripMenuItem");
            this.labelSaveDataToolStripMenuItem.BackgroundImage = null;
            this.labelSaveDataToolStripMenuItem.Name = "labelSaveDataToolStripMenuItem";
            this.labelSaveDataToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.labelSaveDataToolStripMenuItem.Click += new System.EventHandler(this.labelSaveDataToolStripMenuItem_Click);
            // 
            // toolStripSeparator10
            // 
            resources.ApplyResources(this.toolStripSeparator10, "toolStripSeparator10");
            this.toolStripSeparator10.Name = "toolStripSeparator10";
            // 
            // enableDataLoggingToolStripMenuItem
            // 
            resources.ApplyResources(this.enableDataLoggingToolStripMenuItem, "enableDataLoggingToolStripMenuItem");
            this.enableDataLoggingToolStripMenuItem.BackgroundImage = null;
            this.enableDataLoggingToolStripMenuItem.CheckOnClick = true;
            this.enableDataLoggingToolStripMenuItem.Name = "enableDataLoggingToolStripMenuItem";
            this.enableDataLoggingToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.enableDataLoggingToolStripMenuItem.Click += new System.EventHandler(this.enableDataLoggingToolStripMenuItem_Click);
            // 
            // loggingSettingsToolStripMenuItem
            // 
            resources.ApplyResources(this.loggingSettingsToolStripMenuItem, "loggingSettingsToolStripMenuItem");
            this.loggingSettingsToolStripMenuItem.BackgroundImage = null;
            this.loggingSettingsToolStripMenuItem.Name = "loggingSettingsToolStripMenuItem";
            this.loggingSettingsToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.loggingSettingsToolStripMenuItem.Click += new System.EventHandler(this.loggingSettingsToolStripMenuItem_Click);
            // 
            // helpToolStripMenuItem
            // 
            resources.ApplyResources(this.helpToolStripMenuItem, "helpToolStripMenuItem");
            this.helpToolStripMenuItem.BackgroundImage = null;
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.aboutToolStripMenuItem});
            this.helpToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly;
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // aboutToolStripMenuItem
            // 
            resources.ApplyResources(this.aboutToolStripMenuItem, "aboutToolStripMenuItem");
            this.aboutToolStripMenuItem.BackgroundImage = null;
            this.aboutToolStripMenuItem.Name = "aboutToolStripMenuItem";
            this.aboutToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.aboutToolStripMenuItem.Click += new System.EventHandler(this.aboutToolStripMenuItem_Click);
            // 
            // pnlAmplitudeButtonGroup
            // 
            resources.ApplyResources(this.pnlAmplitudeButtonGroup, "pnlAmplitudeButtonGroup");
            this.pnlAmplitudeButtonGroup.BackgroundImage = null;
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnMaxHold, 0, 5);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnHold, 0, 6);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnRun, 0, 7);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnRelative, 0, 2);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnSmoothing, 0, 1);
            this.pnlAmplitudeButtonGroup.Controls.Add(this.btnZero, 0, 0);
            this.pnlAmplitudeButtonGroup.Font = null;
            this.pnlAmplitudeButtonGroup.Name = "pnlAmplitudeButtonGroup";
            this.sensorToolTip.SetToolTip(this.pnlAmplitudeButtonGroup, resources.GetString("pnlAmplitudeButtonGroup.ToolTip"));
            // 
            // btnMaxHold
            // 
            resources.ApplyResources(this.btnMaxHold, "btnMaxHold");
            this.btnMaxHold.BackgroundImage = null;
            this.btnMaxHold.Font = null;
            this.btnMaxHold.Name = "btnMaxHold";
            this.sensorToolTip.SetToolTip(this.btnMaxHold, resources.GetString("btnMaxHold.ToolTip"));
            this.btnMaxHold.UseVisualStyleBackColor = true;
            this.btnMaxHold.Click += new System.EventHandler(this.maxHoldToolStripMenuItem_Click);
            // 
            // btnHold
            // 
            resources.ApplyResources(this.btnHold, "btnHold");
            this.btnHold.BackgroundImage = null;
            this.btnHold.Font = null;
            this.btnHold.Name = "btnHold";
            this.sensorToolTip.SetToolTip(this.btnHold, resources.GetString("btnHold.ToolTip"));
            this.btnHold.UseVisualStyleBackColor = true;
            this.btnHold.Click += new System.EventHandler(this.holdToolStripMenuItem_Click);
            // 
            // btnRun
            // 
            resources.ApplyResources(this.btnRun, "btnRun");
            this.btnRun.BackgroundImage = null;
            this.btnRun.Font = null;
            this.btnRun.Name = "btnRun";
            this.sensorToolTip.SetToolTip(this.btnRun, resources.GetString("btnRun.ToolTip"));
            this.btnRun.UseVisualStyleBackColor = true;
            this.btnRun.Click += new System.EventHandler(this.runToolStripMenuItem_Click);
            // 
            // btnRelative
            // 
            resources.ApplyResources(this.btnRelative, "btnRelative");
            this.btnRelative.BackgroundImage = null;
            this.btnRelative.Font = null;
            this.btnRelative.Name = "btnRelative";
            this.sensorToolTip.SetToolTip(this.btnRelative, resources.GetString("btnRelative.ToolTip"));
            this.btnRelative.UseVisualStyleBackColor = true;
            this.btnRelative.Click += new System.EventHandler(this.btnRelative_Click);
            // 
            // btnSmoothing
            // 
            resources.ApplyResources(this.btnSmoothing, "btnSmoothing");
            this.btnSmoothing.BackgroundImage = null;
            this.btnSmoothing.Font = null;
            this.btnSmoothing.Name = "btnSmoothing";
            this.sensorToolTip.SetToolTip(this.btnSmoothing, resources.GetString("btnSmoothing.ToolTip"));
            this.btnSmoothing.UseVisualStyleBackColor = true;
            this.btnSmoothing.Click += new System.EventHandler(this.btnSmoothing_Click);
            // 
            // btnZero
            // 
            resources.ApplyResources(this.btnZero, "btnZero");
            this.btnZero.BackgroundImage = null;
            this.btnZero.Font = null;
            this.btnZero.Name = "btnZero";
            this.sensorToolTip.SetToolTip(this.btnZero, resources.GetString("btnZero.ToolTip"));
            this.btnZero.UseVisualStyleBackColor = true;
            this.btnZero.Click += new System.EventHandler(this.btnZero_Click);
            // 
            // pnlFileButtonGroup
            // 
            resources.ApplyResources(this.pnlFileButtonGroup, "pnlFileButtonGroup");
            this.pnlFileButtonGroup.BackgroundImage = null;
            this.pnlFileButtonGroup.Controls.Add(this.btnLabelAndSaveData, 0, 1);
            this.pnlFileButtonGroup.Controls.Add(this.btnQuickSave, 0, 0);
            this.pnlFileButtonGroup.Font = null;
            this.pnlFileButtonGroup.Name = "pnlFileButtonGroup";
            this.sensorToolTip.SetToolTip(this.pnlFileButtonGroup, resources.GetString("pnlFileButtonGroup.ToolTip"));
            // 
            // btnLabelAndSaveData
            // 
            resources.ApplyResources(this.btnLabelAndSaveData, "btnLabelAndSaveData");
            this.btnLabelAndSaveData.BackgroundImage = null;
            this.btnLabelAndSaveData.Font = null;
            this.btnLabelAndSaveData.Name = "btnLabelAndSaveData";
            this.sensorToolTip.SetToolTip(this.btnLabelAndSaveData, resources.GetString("btnLabelAndSaveData.ToolTip"));
            this.btnLabelAndSaveData.UseVisualStyleBackColor = true;
            this.btnLabelAndSaveData.Click += new System.EventHandler(this.labelSaveDataToolStripMenuItem_Click);
            // 
            // btnQuickSave
            // 
            resources.ApplyResources(this.btnQuickSave, "btnQuickSave");
            this.btnQuickSave.BackgroundImage = null;
            this.btnQuickSave.Font = null;
            this.btnQuickSave.Name = "btnQuickSave";
            this.sensorToolTip.SetToolTip(this.btnQuickSave, resources.GetString("btnQuickSave.ToolTip"));
            this.btnQuickSave.UseVisualStyleBackColor = true;
            this.btnQuickSave.Click += new System.EventHandler(this.quickSaveDataToolStripMenuItem_Click);
            // 
            // sideButtonsMenuStrip
            // 
            resources.ApplyResources(this.sideButtonsMenuStrip, "sideButtonsMenuStrip");
            this.sideButtonsMenuStrip.BackgroundImage = null;
            this.sideButtonsMenuStrip.Font = null;
            this.sideButtonsMenuStrip.Name = "sideButtonsMenuStrip";
            this.sensorToolTip.SetToolTip(this.sideButtonsMenuStrip, resources.GetString("sideButtonsMenuStrip.ToolTip"));
            this.sideButtonsMenuStrip.Closing += new System.Windows.Forms.ToolStripDropDownClosingEventHandler(this.sideButtonsMenuStrip_Closing);
            // 
            // dutyCycleAutoToolStripMenuItem
            // 
            resources.ApplyResources(this.dutyCycleAutoToolStripMenuItem, "dutyCycleAutoToolStripMenuItem");
            this.dutyCycleAutoToolStripMenuItem.BackgroundImage = null;
            this.dutyCycleAutoToolStripMenuItem.Name = "dutyCycleAutoToolStripMenuItem";
            this.dutyCycleAutoToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // toolStripSeparator2
            // 
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            // 
            // specifyDutyCycleToolStripMenuItem
            // 
            resources.ApplyResources(this.specifyDutyCycleToolStripMenuItem, "specifyDutyCycleToolStripMenuItem");
            this.specifyDutyCycleToolStripMenuItem.BackgroundImage = null;
            this.specifyDutyCycleToolStripMenuItem.Name = "specifyDutyCycleToolStripMenuItem";
            this.specifyDutyCycleToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // filterFullToolStripMenuItem
            // 
            resources.ApplyResources(this.filterFullToolStripMenuItem, "filterFullToolStripMenuItem");
            this.filterFullToolStripMenuItem.BackgroundImage = null;
            this.filterFullToolStripMenuItem.Name = "filterFullToolStripMenuItem";
            this.filterFullToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // filter400KhzToolStripMenuItem
            // 
            resources.ApplyResources(this.filter400KhzToolStripMenuItem, "filter400KhzToolStripMenuItem");
            this.filter400KhzToolStripMenuItem.BackgroundImage = null;
            this.filter400KhzToolStripMenuItem.Name = "filter400KhzToolStripMenuItem";
            this.filter400KhzToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // filter4Point5KHzToolStripMenuItem
            // 
            resources.ApplyResources(this.filter4Point5KHzToolStripMenuItem, "filter4Point5KHzToolStripMenuItem");
            this.filter4Point5KHzToolStripMenuItem.BackgroundImage = null;
            this.filter4Point5KHzToolStripMenuItem.Name = "filter4Point5KHzToolStripMenuItem";
            this.filter4Point5KHzToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // sensorStatusStrip
            // 
            resources.ApplyResources(this.sensorStatusStrip, "sensorStatusStrip");
            this.sensorStatusStrip.BackgroundImage = null;
            this.sensorStatusStrip.Font = null;
            this.sensorStatusStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lblStatus,
            this.zeroCalibrationProgressBar});
            this.sensorStatusStrip.Name = "sensorStatusStrip";
            this.sensorToolTip.SetToolTip(this.sensorStatusStrip, resources.GetString("sensorStatusStrip.ToolTip"));
            // 
            // lblStatus
            // 
            resources.ApplyResources(this.lblStatus, "lblStatus");
            this.lblStatus.BackgroundImage = null;
            this.lblStatus.Name = "lblStatus";
            // 
            // zeroCalibrationProgressBar
            // 
            resources.ApplyResources(this.zeroCalibrationProgressBar, "zeroCalibrationProgressBar");
            this.zeroCalibrationProgressBar.Name = "zeroCalibrationProgressBar";
            this.zeroCalibrationProgressBar.Step = 1;
            // 
            // pnlDisplayStyle
            // 
            resources.ApplyResources(this.pnlDisplayStyle, "pnlDisplayStyle");
            this.pnlDisplayStyle.BackgroundImage = null;
            this.pnlDisplayStyle.Controls.Add(this.btnShowChart, 2, 0);
            this.pnlDisplayStyle.Controls.Add(this.btnShowAnalog, 0, 0);
            this.pnlDisplayStyle.Controls.Add(this.btnShowDigital, 1, 0);
            this.pnlDisplayStyle.Font = null;
            this.pnlDisplayStyle.Name = "pnlDisplayStyle";
            this.sensorToolTip.SetToolTip(this.pnlDisplayStyle, resources.GetString("pnlDisplayStyle.ToolTip"));
            // 
            // btnShowChart
            // 
            resources.ApplyResources(this.btnShowChart, "btnShowChart");
            this.btnShowChart.BackColor = System.Drawing.SystemColors.ActiveBorder;
            this.btnShowChart.BackgroundImage = null;
            this.btnShowChart.Font = null;
            this.btnShowChart.Image = global::DALVETO.Properties.Resources.chart;
            this.btnShowChart.ImageLocation = null;
            this.btnShowChart.Name = "btnShowChart";
            this.btnShowChart.TabStop = false;
            this.sensorToolTip.SetToolTip(this.btnShowChart, resources.GetString("btnShowChart.ToolTip"));
            this.btnShowChart.Click += new System.EventHandler(this.chartToolStripMenuItem_Click);
            // 
            // btnShowAnalog
            // 
            resources.ApplyResources(this.btnShowAnalog, "btnShowAnalog");
            this.btnShowAnalog.BackColor = System.Drawing.SystemColors.ActiveBorder;
            this.btnShowAnalog.BackgroundImage = null;
            this.btnShowAnalog.Font = null;
            this.btnShowAnalog.Image = global::DALVETO.Properties.Resources.analog;
            this.btnShowAnalog.ImageLocation = null;
            this.btnShowAnalog.Name = "btnShowAnalog";
            this.btnShowAnalog.TabStop = false;
            this.sensorToolTip.SetToolTip(this.btnShowAnalog, resources.GetString("btnShowAnalog.ToolTip"));
            this.btnShowAnalog.Click += new System.EventHandler(this.analogToolStripMenuItem_Click);
            // 
            // btnShowDigital
            // 
            resources.ApplyResources(this.btnShowDigital, "btnShowDigital");
            this.btnShowDigital.BackColor = System.Drawing.SystemColors.ActiveBorder;
            this.btnShowDigital.BackgroundImage = null;
            this.btnShowDigital.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.btnShowDigital.Font = null;
            this.btnShowDigital.Image = global::DALVETO.Properties.Resources.digital;
            this.btnShowDigital.ImageLocation = null;
            this.btnShowDigital.Name = "btnShowDigital";
            this.btnShowDigital.TabStop = false;
            this.sensorToolTip.SetToolTip(this.btnShowDigital, resources.GetString("btnShowDigital.ToolTip"));
            this.btnShowDigital.Click += new System.EventHandler(this.digitalToolStripMenuItem_Click);
            // 
            // _chartDisplayPanel
            // 
            resources.ApplyResources(this._chartDisplayPanel, "_chartDisplayPanel");
            this._chartDisplayPanel.BackColor = System.Drawing.Color.White;
            this._chartDisplayPanel.BackgroundImage = null;
            this._chartDisplayPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._chartDisplayPanel.Font = null;
            this._chartDisplayPanel.Name = "_chartDisplayPanel";
            this.sensorToolTip.SetToolTip(this._chartDisplayPanel, resources.GetString("_chartDisplayPanel.ToolTip"));
            // 
            // frmPowerSensor5010
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.Controls.Add(this.pnlDisplayStyle);
            this.Controls.Add(this.sensorStatusStrip);
            this.Controls.Add(this.sensorMenuStrip);
            this.Controls.Add(this.pnlTop);
            this.Controls.Add(this.pnlBottom);
            this.Controls.Add(this._digitalDisplayPanel);
            this.Controls.Add(this._chartDisplayPanel);
            this.Controls.Add(this._analogDisplayPanel);
            this.Controls.Add(this.pnlUnitsButtonGroup);
            this.Controls.Add(this.pnlTypeButtonGroup);
            this.Controls.Add(this.pnlFileButtonGroup);
            this.Controls.Add(this.pnlAmplitudeButtonGroup);
            this.Controls.Add(this.pnlConfigureButtonGroup);
            this.Font = null;
            this.Icon = null;
            this.MainMenuStrip = this.sensorMenuStrip;
            this.Name = "frmPowerSensor5010";
            this.sensorToolTip.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.Load += new System.EventHandler(this.frm5010Sensor_Load);
            this.Shown += new System.EventHandler(this.frm5010Sensor_Shown);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frm5010Sensor_FormClosing);
            this.pnlBottom.ResumeLayout(false);
            this.pnlUnitsButtonGroup.ResumeLayout(false);
            this.pnlUnitsButtonGroup.PerformLayout();
            this.pnlTop.ResumeLayout(false);
            this.pnlTop.PerformLayout();
            this.pnlTypeButtonGroup.ResumeLayout(false);
            this.pnlConfigureButtonGroup.ResumeLayout(false);
            this.sensorMenuStrip.ResumeLayout(false);
            this.sensorMenuStrip.PerformLayout();
            this.pnlAmplitudeButtonGroup.ResumeLayout(false);
            this.pnlFileButtonGroup.ResumeLayout(false);
            this.sensorStatusStrip.ResumeLayout(false);
            this.sensorStatusStrip.PerformLayout();
            this.pnlDisplayStyle.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.btnShowChart)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowAnalog)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.btnShowDigital)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }        

        #endregion
    }
}

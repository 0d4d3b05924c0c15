namespace DALVETO.UI.Forms
{
    public partial class frmPowerSensor5010 : frmPowerSensor
    {
        private const double FORWARD_AVERAGE_METER_SCALE_WATTS_MIN = 0d;
        private const double FORWARD_AVERAGE_METER_SCALE_DBM_MIN = 20d;
        private const double REFLECTED_AVERAGE_METER_SCALE_WATTS_MIN = 0d;
        private const double REFLECTED_AVERAGE_METER_SCALE_DBM_MIN = 20d;
        private const double FORWARD_PEAK_SCALE_WATTS_MIN = 0d;
        private const double FORWARD_PEAK_SCALE_DBM_MIN = 20d;
        private const double FORWARD_SCALE_LOWER_LIMIT_FACTOR = 0.025;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private DALVETO.UI.CustomControls.ChartDisplayPanel _chartDisplayPanel;
        private System.Windows.Forms.TableLayoutPanel pnlBottom;
        private System.Windows.Forms.TableLayoutPanel pnlUnitsButtonGroup;
        private System.Windows.Forms.Button btnFile;
        private System.Windows.Forms.Button btnAmplitude;
        private System.Windows.Forms.Button btnConfigure;
        private System.Windows.Forms.Button btnUnits;
        private System.Windows.Forms.Button btnType;
        private System.Windows.Forms.TableLayoutPanel pnlTop;
        private System.Windows.Forms.Label lblCurrentTime;
        private System.Windows.Forms.Label lblSensorName;
        private DALVETO.UI.CustomControls.DigitalDisplayPanel _digitalDisplayPanel;
        private DALVETO.UI.CustomControls.AnalogDisplayPanel _analogDisplayPanel;
        private System.Windows.Forms.TableLayoutPanel pnlTypeButtonGroup;
        private System.Windows.Forms.Button btnForwardPeak;
        private System.Windows.Forms.Button btnMatch;
        private System.Windows.Forms.Button btnReflectedAverage;
        private System.Windows.Forms.Button btnForwardAverage;
        private System.Windows.Forms.Button btnEfficiencyPercentage;
        private System.Windows.Forms.Button btnRho;
        private System.Windows.Forms.Button btnReturnLossDecibel;
        private System.Windows.Forms.Button btnVSWR;
        private System.Windows.Forms.Label label2;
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
        private System.Windows.Forms.ToolStripMenuItem typeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem forwardAverageToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reflectedAverageToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem matchToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem forwardPeakToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem unitsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem powerUnitsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem wattsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem dBmToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem matchUnitsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem VSWRToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem returnLossDecibelToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem rhoToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem efficiencyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reflectedToolStripMenuItem;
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
        private System.Windows.Forms.MenuStrip sensorMenuStrip;
        private System.Windows.Forms.TableLayoutPanel pnlAmplitudeButtonGroup;
        private System.Windows.Forms.TableLayoutPanel pnlFileButtonGroup;
        private System.Windows.Forms.Button btnReflectedPercentage;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
        private System.Windows.Forms.ToolStripMenuItem holdToolStripMenuItem;
        private System.Windows.Forms.Button btnRelative;
        private System.Windows.Forms.Button btnSmoothing;
        private System.Windows.Forms.Button btnZero;
        private System.Windows.Forms.Button btnInputOffset;
        private System.Windows.Forms.Button btnMeterRange;
        private System.Windows.Forms.Button btnMatchOffset;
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
        private System.Windows.Forms.ToolStripMenuItem forwardPeakAverageToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem elementToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem DPMToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem fourtyThreeToolStripMenuItem;
        private System.Windows.Forms.Button btnFowardPeakAverage;
        private System.Windows.Forms.Button btnElements;
        private System.Windows.Forms.ToolStripMenuItem forwardScaleToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reflectedScaleToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem forwardReflectRatioToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem matchOffsetToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem dutyCycleAutoToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem specifyDutyCycleToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem filterFullToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem filter400KhzToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem filter4Point5KHzToolStripMenuItem;
        private System.Windows.Forms.Button btnReflectedScale;
        private System.Windows.Forms.Button btnForwardScale;
        private System.Windows.Forms.Button btnForwardReflectedRatio;
        private System.Windows.Forms.ToolTip sensorToolTip;
        private System.Windows.Forms.StatusStrip sensorStatusStrip;
        private System.Windows.Forms.ToolStripStatusLabel lblStatus;
        private System.Windows.Forms.ToolStripMenuItem chartToolStripMenuItem;
        private System.Windows.Forms.TableLayoutPanel pnlDisplayStyle;
        private System.Windows.Forms.Label lblStreamingStatus;
        private System.Windows.Forms.Label lblLoggingStatus;
        private System.Windows.Forms.PictureBox btnShowChart;
        private System.Windows.Forms.PictureBox btnShowAnalog;
        private System.Windows.Forms.PictureBox btnShowDigital;
        private System.Windows.Forms.ToolStripMenuItem limitsToolStripMenuItem;
        private System.Windows.Forms.ToolStripProgressBar zeroCalibrationProgressBar;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem aboutToolStripMenuItem;
        private System.Windows.Forms.Button btnLogFolder;
        private DALVETO.Sensor.PowerSensor5010 _sensor;
        private DetailsTable _digitalDisplayPanel43PeakDetails;
        private DetailsTable _digitalDisplayPanelDetails;
        private System.Windows.Forms.Button[] _powerUnitsButtonGroup;
        private System.Windows.Forms.Button[] _matchUnitsButtonGroup;
        private System.Windows.Forms.Button[] _measurementTypeButtonGroup;
        private System.Windows.Forms.Button[] _bottomButtonGroup;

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
    }
}

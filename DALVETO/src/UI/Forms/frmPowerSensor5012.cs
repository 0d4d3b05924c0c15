/*
 * Shows live or replayed readings of a 5012 power sensor in digital, analog and chart panels, and
 * lets the user choose measurement type, units and sensor settings. Buttons, side menus and a
 * hidden menu strip all run the same handlers, and those handlers write values into the shared
 * session configuration. SessionPropertyChangedHandler reacts to each write by syncing menu
 * checks, panel fields and calculator settings. Type, filter and CCDF-limit changes also build a
 * SensorConfiguration and send it to the sensor. Display updates pull their values from a
 * PowerSensor5012Calculator, and no send happens until the Shown handler sets _sessionReady.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Drawing;
using System.Windows.Forms;
using System.Reflection;
using DALVETO.UI.Chart;
using DALVETO.Util;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using NationalInstruments.UI.WindowsForms;
using DALVETO.UI.CustomControls;
using DALVETO.Properties;

namespace DALVETO.UI.Forms
{
    /// <summary>
    /// Provides a form for displaying and controlling a 5012 power sensor.
    /// </summary>
    public class frmPowerSensor5012 : frmPowerSensor
    {
        #region Constants

        /// <summary>
        /// Each dBm bound equals its watt bound as 10·log10(W × 1000). For example, 150 W gives
        /// 51.76 dBm and 0.15 W gives 21.76 dBm. The forward average pair is rounded to 21.8 and
        /// 51.8.
        /// </summary>
        private const double FORWARD_AVERAGE_METER_SCALE_WATTS_MIN = 0.15;
        /// <summary>
        /// UpdateMeasurementScales adds the input offset to both maxima of this pair. The minima
        /// are used as they stand, so the floor stays at 0.15 W or 21.8 dBm whatever offset is set.
        /// </summary>
        private const double FORWARD_AVERAGE_METER_SCALE_WATTS_MAX = 150;
        private const double FORWARD_AVERAGE_METER_SCALE_DBM_MIN = 21.8;
        private const double FORWARD_AVERAGE_METER_SCALE_DBM_MAX = 51.8;
        /// <summary>
        /// 0.0024 W is 2.4 mW, which is 3.80 dBm.
        /// </summary>
        private const double REFLECTED_AVERAGE_METER_SCALE_WATTS_MIN = 0.0024;
        /// <summary>
        /// Reflected average shares the 150 W and 51.8 dBm tops with forward average but has a much
        /// lower floor. As with forward average, only its maxima take the input offset.
        /// </summary>
        private const double REFLECTED_AVERAGE_METER_SCALE_WATTS_MAX = 150;
        private const double REFLECTED_AVERAGE_METER_SCALE_DBM_MIN = 3.8;
        private const double REFLECTED_AVERAGE_METER_SCALE_DBM_MAX = 51.8;
        /// <summary>
        /// 4 W is 36.02 dBm and 400 W is 56.02 dBm.
        /// </summary>
        private const double FORWARD_PEAK_SCALE_WATTS_MIN = 4.0;
        /// <summary>
        /// These bounds apply when Peak is the primary measurement. With a 3 dB input offset in dBm
        /// mode the range becomes 36.02 to 59.02, because only the maximum moves.
        /// </summary>
        private const double FORWARD_PEAK_SCALE_WATTS_MAX = 400;
        private const double FORWARD_PEAK_SCALE_DBM_MIN = 36.02;
        private const double FORWARD_PEAK_SCALE_DBM_MAX = 56.02;
        /// <summary>
        /// 10 W is 40 dBm and 150 W is 51.76 dBm.
        /// </summary>
        private const double FORWARD_BURST_AUTO_SCALE_WATTS_MIN = 10.0;
        private const double FORWARD_BURST_AUTO_SCALE_WATTS_MAX = 150;
        private const double FORWARD_BURST_AUTO_SCALE_DBM_MIN = 40.0;
        private const double FORWARD_BURST_AUTO_SCALE_DBM_MAX = 51.76;
        /// <summary>
        /// UpdateMeasurementScales takes the burst range from this manual pair in both units and
        /// adds no input offset. Burst therefore always spans 0.15 to 150 W, or 21.76 to 51.76 dBm.
        /// </summary>
        private const double FORWARD_BURST_MANUAL_SCALE_WATTS_MIN = 0.15;
        private const double FORWARD_BURST_MANUAL_SCALE_WATTS_MAX = 150;
        private const double FORWARD_BURST_MANUAL_SCALE_DBM_MIN = 21.76;
        private const double FORWARD_BURST_MANUAL_SCALE_DBM_MAX = 51.76;
        /// <summary>
        /// UpdateMeasurementScales uses this one crest range in both watt and dBm mode, with no
        /// offset added. The scale starts at 0 dB.
        /// </summary>
        private const double CREST_FACTOR_DB_SCALE_MIN = 0d;
        private const double CREST_FACTOR_DB_SCALE_MAX = 34.26;    // 10 * log(4 / 0.15)
        /// <summary>
        /// CCDF is a percentage, so its scale runs from 0 to 100 whatever power unit is chosen.
        /// </summary>
        private const double CCDF_PERCENTAGE_SCALE_MIN = 0;
        private const double CCDF_PERCENTAGE_SCALE_MAX = 100;

        #endregion

        /// <summary>
        /// The Description texts of the 400 kHz and 4.5 kHz members are the exact strings stored in
        /// the session and matched by UpdateSensorConfiguration. Renaming one of them breaks that
        /// match.
        /// </summary>
        public enum Filter
        {
            /// <summary>
            /// Full gets its description from a localizable resource key. The other two members
            /// carry fixed texts.
            /// </summary>
            [LocalizableDescription("Full.Text")]
            Full,

            /// <summary>
            /// The Filter branch of SessionPropertyChangedHandler passes the stored text to
            /// EnumUtils.Parse and casts the result to Filter. That member decides which filter
            /// menu item gets the check.
            /// </summary>
            [Description("400 kHz")]
            FourHundredKHz,

            [Description("4.5 kHz")]
            FourPointFiveKHz
        }
        /// <summary>
        /// Auto is the only named duty cycle. Any other duty cycle is stored as a plain integer
        /// percentage string, and 0 is turned into Auto when entered.
        /// </summary>
        public enum DutyCycle
        {
            /// <summary>
            /// Stored duty cycles are compared with DutyCycle.Auto.ToString(). That call returns
            /// the member name Auto, not the localized description text.
            /// </summary>
            [LocalizableDescription("Auto.Text")]
            Auto
        }

        /// <summary>
        /// Null when the form replays a saved log. Every handler that talks to the sensor checks
        /// for this first.
        /// </summary>
        private PowerSensor5012 _sensor;
        /// <summary>
        /// Built once in InitializeDisplayPanels and handed to the digital panel. It maps each
        /// measurement, unit pair or session property to the grid cell where the panel shows it.
        /// </summary>
        private DetailsTable _digitalDisplayPanelDetails;

        /// <summary>
        /// These groups are used by SelectButton to keep exactly one button of a set highlighted.
        /// They must be filled before any handler that selects within a group runs.
        /// </summary>
        private Button[] _powerUnitsButtonGroup;
        private Button[] _matchUnitsButtonGroup;
        private Button[] _measurementTypeButtonGroup;
        /// <summary>
        /// The five bottom tab buttons. Each one's click highlights itself in this group and brings
        /// its own side panel to the front.
        /// </summary>
        private Button[] _bottomButtonGroup;

        /// <summary>
        /// Holds the non-control components that InitializeComponent creates with it, namely the
        /// side context menu and the tooltip. Dispose releases them together.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TableLayoutPanel pnlBottom;
        private System.Windows.Forms.TableLayoutPanel pnlUnitsButtonGroup;
        private System.Windows.Forms.Button btnFile;
        private System.Windows.Forms.Button btnAmplitude;
        private System.Windows.Forms.Button btnConfigure;
        private System.Windows.Forms.Button btnUnits;
        private System.Windows.Forms.Button btnType;
        private DALVETO.UI.CustomControls.DigitalDisplayPanel _digitalDisplayPanel;
        private DALVETO.UI.CustomControls.AnalogDisplayPanel _analogDisplayPanel;
        private System.Windows.Forms.TableLayoutPanel pnlTypeButtonGroup;
        private System.Windows.Forms.Button btnCCDF;
        private System.Windows.Forms.Button btnCrestFactor;
        private System.Windows.Forms.Button btnForwardBurst;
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
        private System.Windows.Forms.ToolStripMenuItem forwardBurstToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem crestFactorToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem CCDFToolStripMenuItem;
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
        private System.Windows.Forms.ToolStripMenuItem matchOffsetToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem filterToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem filterFullToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem filter400KHzToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem filter4Point5KHzToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem dutyCycleToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem dutyCycleAutoToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem specifyDutyCycleToolStripMenuItem;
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
        private System.Windows.Forms.ToolStripMenuItem CCDFLimitToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem specifyCCDFLimitToolStripMenuItem;
        /// <summary>
        /// Hidden at run time, but its items keep the Checked states that the handlers read and
        /// flip. The side menus are also copied from its submenus.
        /// </summary>
        private System.Windows.Forms.MenuStrip sensorMenuStrip;
        private System.Windows.Forms.TableLayoutPanel pnlAmplitudeButtonGroup;
        private System.Windows.Forms.TableLayoutPanel pnlFileButtonGroup;
        private System.Windows.Forms.Button btnReflectedPercentage;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
        private System.Windows.Forms.ToolStripMenuItem holdToolStripMenuItem;
        /// <summary>
        /// btnRelative, btnSmoothing, btnMeterRange, btnDutyCycle, btnFilter and btnCCDFLimit open
        /// the shared side menu. btnZero, btnInputOffset and btnMatchOffset call the matching menu
        /// handlers directly.
        /// </summary>
        private System.Windows.Forms.Button btnRelative;
        private System.Windows.Forms.Button btnSmoothing;
        private System.Windows.Forms.Button btnZero;
        private System.Windows.Forms.Button btnInputOffset;
        private System.Windows.Forms.Button btnMeterRange;
        private System.Windows.Forms.Button btnDutyCycle;
        private System.Windows.Forms.Button btnFilter;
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
        /// <summary>
        /// Max Hold, Hold and Run are wired straight to the amplitude menu handlers. The buttons
        /// and menu items therefore share one code path and one state.
        /// </summary>
        private System.Windows.Forms.Button btnMaxHold;
        private System.Windows.Forms.Button btnHold;
        private System.Windows.Forms.Button btnRun;
        /// <summary>
        /// One context menu is shared by all side buttons. It is refilled from a designer submenu
        /// each time it opens and emptied again in its Closing handler.
        /// </summary>
        private System.Windows.Forms.ContextMenuStrip sideButtonsMenuStrip;
        /// <summary>
        /// Has no click handler. Its text shows the current CCDF limit and is rewritten both by the
        /// CCDF dialog handler and by the CCDFLimit branch of the change handler.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem currentCCDFLimitToolStripMenuItem;
        private System.Windows.Forms.StatusStrip sensorStatusStrip;
        private System.Windows.Forms.ToolStripStatusLabel lblStatus;
        private System.Windows.Forms.ToolStripMenuItem chartToolStripMenuItem;
        private System.Windows.Forms.ToolTip sensorToolTip;
        private System.Windows.Forms.Button btnCCDFLimit;
        private System.Windows.Forms.TableLayoutPanel pnlTop;
        /// <summary>
        /// Only the Run and Hold handlers set this label. It shows the stream-on text in blue or
        /// the stream-off text in black.
        /// </summary>
        private System.Windows.Forms.Label lblStreamingStatus;
        private System.Windows.Forms.Label lblCurrentTime;
        private System.Windows.Forms.Label lblSensorName;
        /// <summary>
        /// Set only by the LoggingEnabled branch of SessionPropertyChangedHandler, in blue when
        /// logging is on and in black when it is off.
        /// </summary>
        private System.Windows.Forms.Label lblLoggingStatus;
        private DALVETO.UI.CustomControls.ChartDisplayPanel _chartDisplayPanel;
        private System.Windows.Forms.TableLayoutPanel pnlDisplayStyle;
        /// <summary>
        /// Picture boxes used as display-style buttons. Their clicks run the chart, analog and
        /// digital menu handlers, and the box with a FixedSingle border marks the view in front.
        /// </summary>
        private System.Windows.Forms.PictureBox btnShowChart;
        private System.Windows.Forms.PictureBox btnShowAnalog;
        private System.Windows.Forms.PictureBox btnShowDigital;
        /// <summary>
        /// Shown only while a zero calibration started from this form runs. HandleClockTimerTick
        /// advances it, and OnZeroCalibrationComplete fills it and then hides it.
        /// </summary>
        private System.Windows.Forms.ToolStripProgressBar zeroCalibrationProgressBar;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem aboutToolStripMenuItem;
        /// <summary>
        /// Sits in the sixth column of the bottom bar but is not in _bottomButtonGroup. Pressing it
        /// opens the logging preferences instead of raising a side panel, and the highlighted tab
        /// stays as it was.
        /// </summary>
        private System.Windows.Forms.Button btnLogFolder;

        /// <summary>
        /// Initializes a new instance of the frmPowerSensor5012 
        /// class using the passed log file information.
        /// </summary>
        public frmPowerSensor5012(SensorLog logInfo)
            : base(logInfo)
        {
            // InitializeComponent must come first, because the button arrays below take references
            // to the buttons it creates and would otherwise hold nulls.
            InitializeComponent();

            // The File menu and its bottom button are disabled here, so the file panel cannot be
            // reached through them.
            fileToolStripMenuItem.Enabled = btnFile.Enabled = false;  // Temporarily disable this feature.

            // Button order matches the Type panel and menu. FormUtilities.SelectButton uses the
            // array to clear the other buttons when one is highlighted.
            _measurementTypeButtonGroup = new Button[]
            {
                btnForwardAverage, 
                btnReflectedAverage,
                btnMatch,
                btnForwardPeak,
                btnForwardBurst,
                btnCrestFactor,
                btnCCDF
            };

            // Watts and dBm form their own group, separate from the match units, so one of each
            // can be highlighted at the same time.
            _powerUnitsButtonGroup = new Button[]
            {
                btnWatts, 
                btnDecibelMilliWatts
            };

            // The match-unit group lists the same five units as the Match Units submenu, in the
            // same order.
            _matchUnitsButtonGroup = new Button[]
            { 
                btnVSWR, 
                btnReturnLossDecibel,
                btnRho,
                btnEfficiencyPercentage,
                btnReflectedPercentage
            };

            // This is the only place the bottom group is built for a replayed log. The File button
            // is in it even though the line above disabled it.
            _bottomButtonGroup = new Button[]
            {
                btnType,
                btnUnits,
                btnConfigure,
                btnAmplitude,
                btnFile
            };

            // The calculator must exist before InitializeDisplayPanels and before any display
            // update.
            _calculator = new PowerSensor5012Calculator(_sessionConfig);
            // This is the same call as in the live constructor, so a replayed log lays out its
            // fields exactly as a live sensor does. _sensor stays null in this instance.
            InitializeDisplayPanels();

            // The title uses the serial number recorded in the log, because this instance has no
            // sensor object to ask.
            lblSensorName.Text = string.Format(ResourceManager.GetString("SensorSerialNumber.Text"), logInfo.SerialNumber);
            // A replayed log shows the time it was created, not the current time.
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", logInfo.CreationDate);
        }

        /// <summary>
        /// Initializes a new instance of the frmPowerSensor5012 class.
        /// </summary>
        public frmPowerSensor5012(PowerSensor sensor)
            : base(sensor)
        {
            // Same build order as the log constructor: designer controls first, then button
            // groups, then the cast sensor, the calculator and the panels.
            InitializeComponent();

            _measurementTypeButtonGroup = new Button[]
            {
                btnForwardAverage, 
                btnReflectedAverage,
                btnMatch,
                btnForwardPeak,
                btnForwardBurst,
                btnCrestFactor,
                btnCCDF
            };
            _powerUnitsButtonGroup = new Button[]
            {
                btnWatts, 
                btnDecibelMilliWatts
            };
            _matchUnitsButtonGroup = new Button[]
            { 
                btnVSWR, 
                btnReturnLossDecibel,
                btnRho,
                btnEfficiencyPercentage,
                btnReflectedPercentage
            };
            _bottomButtonGroup = new Button[]
            {
                btnType,
                btnUnits,
                btnConfigure,
                btnAmplitude,
                btnFile
            };

            // The cast throws InvalidCastException if the sensor passed in is any other kind of
            // PowerSensor.
            _sensor = (PowerSensor5012)sensor;
            // _sessionConfig is not assigned in this constructor. It comes from the base class and
            // reaches the calculator before InitializeSessionConfiguration below fills in the
            // defaults.
            _calculator = new PowerSensor5012Calculator(_sessionConfig);
            InitializeDisplayPanels();

            // Only a live sensor gets the default session properties from
            // InitializeSessionConfiguration. The log constructor skips this.
            InitializeSessionConfiguration();

            // The serial number comes from the live sensor, after the cast above has succeeded.
            lblSensorName.Text = string.Format(ResourceManager.GetString("SensorSerialNumber.Text"), _sensor.SerialNumber);
            // Uses the same long-time and day-date format as the log constructor and
            // HandleClockTimerTick, here filled with the current time.
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", DateTime.Now);
            // The status line gets its first text here. The log constructor leaves it unset until
            // the Shown handler writes the loading message.
            lblStatus.Text = FormatSensorStatusString();

            // Highlights the buttons for Watts and VSWR, the two unit items the designer starts
            // checked, so buttons and menu agree from the start.
            FormUtilities.SelectButton(btnWatts);
            FormUtilities.SelectButton(btnVSWR);
        }

        /// <summary>
        /// Handles the behaviour for a complete zero-calibration event.
        /// </summary>
        protected override void OnZeroCalibrationComplete(PowerSensor.ZeroCalibrationStatus status)
        {
            // The bar is filled before the blocking message box, so it reads complete while the
            // user reads the message. It is hidden only after the box is dismissed.
            zeroCalibrationProgressBar.Value = zeroCalibrationProgressBar.Maximum;
            // The dialog is modal, so the status line and the progress bar keep their calibrating
            // state until the user closes it.
            MessageBox.Show(this, ResourceManager.GetString("ZeroCalibrationComplete.Text"), ResourceManager.GetString("ZeroCalibrationComplete.Caption"));
            zeroCalibrationProgressBar.Visible = false;

            // Called with no extra text, so the zero-calibrating note that
            // zeroToolStripMenuItem_Click put on the status line is replaced.
            lblStatus.Text = FormatSensorStatusString();
        }

        /// <summary>
        /// Handles the behaviour for updating the form as a result
        /// of a connection status change.
        /// </summary>
        protected override void OnConnectionStatusChanged(PowerSensor.ConnectionStatus status)
        {
            // The base handler runs first, so the status line rebuilt below reflects whatever
            // state the base has updated.
            base.OnConnectionStatusChanged(status);
            lblStatus.Text = FormatSensorStatusString();

            // On disconnect the Hold handler runs, which stops the data timer and the stream and
            // puts the buttons and menu into Hold.
            if (status == PowerSensor.ConnectionStatus.Disconnected)
            {
                holdToolStripMenuItem_Click(null, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Runs before Shown. It only arranges the controls, and no configuration can be sent yet
        /// because _sessionReady is still false.
        /// </summary>
        private void frmPowerSensor5012_Load(object sender, EventArgs e)
        {
            if (!DesignMode)
            {
                // The menu strip is hidden at run time but kept for the designer. Its items still
                // hold the state and handlers that the buttons and the side menu use.
                sensorMenuStrip.Visible = false;
            }

            // Opens the Type panel as the first bottom-button group.
            btnType.PerformClick();
        }

        /// <summary>
        /// Hands the close to the base class's session-closing logic, passing on the same
        /// FormClosingEventArgs.
        /// </summary>
        private void frmPowerSensor5012_FormClosing(object sender, FormClosingEventArgs e)
        {
            OnSessionClosing(this, e);
        }

        private void frmPowerSensor5012_Shown(object sender, EventArgs e)
        {
            // The reminder text is looked up by sensor type in SensorDatabase and shown only for a
            // live sensor. A replayed log opens without it.
            if (_sensor != null)
            {
                MessageUtil.CheckShow(this, Text + ": " + SensorDatabase.GetMessage(SensorType, "Reminder"), ResourceManager.GetString("Reminder.Text"));
            }

            // Set before the default clicks below, so that the forward-average click actually
            // sends a configuration to the sensor.
            _sessionReady = true;

            // Set defaults as required.
            if (!_sessionConfigApplied)
            {
                // This click runs the full type change: menu check, button highlight, display
                // update and, for a live sensor, a configuration send, because _sessionReady is
                // now true.
                btnForwardAverage.PerformClick();
            }

            // Run is clicked after the default type, so the first configuration goes out before
            // streaming starts. runToolStripMenuItem_Click still returns quietly if the sensor is
            // not connected.
            if (_sensor != null)
            {
                // Streaming starts automatically only for a live sensor.
                btnRun.PerformClick();
            }
            else if (_sensorLog != null)
            {
                lblStatus.Text = ResourceManager.GetString("LoadingSensorLog.Text");
                // Repaints the loading message before ProcessSensorLog blocks the UI thread.
                Refresh();
                // Runs only when there is no live sensor. The log's records are processed before
                // the display style is chosen below.
                ProcessSensorLog(_sensorLog);

                // Any other log type leaves the display style as it was.
                switch (_sensorLog.LogType)
                {
                    // A full log opens in the chart view fitted to its data. A snapshot opens in
                    // the digital view.
                    case SessionLogType.Log:
                        chartToolStripMenuItem_Click(null, EventArgs.Empty);
                        _chartDisplayPanel.AutoScroll = false;
                        _chartDisplayPanel.FitData();
                        break;
                    case SessionLogType.Snapshot:
                        digitalToolStripMenuItem_Click(null, EventArgs.Empty);
                        break;
                }

                // Clears the loading message once replay has been set up. The status line then
                // stays empty for a replayed log.
                lblStatus.Text = "";
            }
        }

        /// <summary>
        /// Unsubscribe from all menu items.
        /// </summary>
        private void sideButtonsMenuStrip_Closing(object sender, ToolStripDropDownClosingEventArgs e)
        {
            // Every item gets its click subscription removed, and then the list is cleared. Each
            // side button fills the menu again before showing it, so without this the handlers and
            // items would pile up on every open.
            foreach (ToolStripItem item in sideButtonsMenuStrip.Items)
            {
                // Removing with a new delegate works because delegates compare equal when they
                // share target and method, so this drops the subscription that
                // DropDownMenuToContextMenu added.
                item.Click -= new EventHandler(DynamicToolStripMenuItem_Click);
            }
            sideButtonsMenuStrip.Items.Clear();
        }

        /// <summary>
        /// Handles all dynamically generated menu item click events.
        /// </summary>
        private void DynamicToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The sender is assumed to be a ToolStripMenuItem. Any other sender throws
            // InvalidCastException here.
            ToolStripMenuItem toolStripMenuItem = (ToolStripMenuItem)sender;

            // The handler is found by its name: the first instance method whose name begins with
            // the clicked item's Name plus "_Click". This only works while the items placed in the
            // side menu keep the Name of the designer item they stand for. If nothing matches, the
            // click does nothing. Reflection returns methods in no guaranteed order, so a second
            // method whose name starts with the same text could be picked instead.
            foreach (MethodInfo method in GetType().GetMethods(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance))
            {
                // For example, a copied item named filter400KHzToolStripMenuItem finds
                // filter400KHzToolStripMenuItem_Click. The parent name filterToolStripMenuItem
                // would need filterToolStripMenuItem_Click, so it does not match
                // filterFullToolStripMenuItem_Click.
                if (method.Name.StartsWith(toolStripMenuItem.Name + "_Click"))
                {
                    // The copied item arrives as sender, not the designer item. The handlers
                    // reached this way read and set their own designer items and ignore sender, so
                    // the designer items stay the single source of check state.
                    method.Invoke(this, new object[] { sender, e });
                    return;
                }
            }
        }

        private void fullscreenModeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Checked is flipped by hand here, because this item is not set to CheckOnClick in the
            // designer.
            fullscreenModeToolStripMenuItem.Checked = !fullscreenModeToolStripMenuItem.Checked;

            // The handler assumes the form is an MDI child. Without an MdiParent, the first access
            // to it throws NullReferenceException.
            if (fullscreenModeToolStripMenuItem.Checked)
            {
                // The parent is hidden while its border and window state change, to avoid flicker,
                // and is shown again straight after.
                this.MdiParent.Visible = false;  // Prevents flicker from occurring.
                this.MdiParent.FormBorderStyle = FormBorderStyle.None;
                this.MdiParent.WindowState = FormWindowState.Maximized;
                this.MdiParent.Visible = true;
                // This child form is maximized inside the borderless, maximized parent, so
                // together they fill the screen.
                this.WindowState = FormWindowState.Maximized;
            }
            else
            {
                // Leaving fullscreen restores the sizable border and sets this form to Normal. The
                // parent's WindowState is not changed here.
                this.MdiParent.FormBorderStyle = FormBorderStyle.Sizable;
                this.WindowState = FormWindowState.Normal;
            }
        }

        private void showHideButtonsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Checked starts true in the designer, so the first click hides every button panel and
            // the display-style strip.
            showHideButtonsToolStripMenuItem.Checked = !showHideButtonsToolStripMenuItem.Checked;

            pnlBottom.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlUnitsButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlTypeButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlConfigureButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlAmplitudeButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlFileButtonGroup.Visible = showHideButtonsToolStripMenuItem.Checked;
            pnlDisplayStyle.Visible = showHideButtonsToolStripMenuItem.Checked;

            // The display panels shrink or grow by the width of the units panel and the height of
            // the bottom bar. All side panels are assumed to share the units panel's width.
            // Because Checked alternates on every call, two calls bring the sizes back to where
            // they started.
            if (showHideButtonsToolStripMenuItem.Checked)
            {
                // Shown again: each display gives back the space the side and bottom panels take.
                _chartDisplayPanel.Width -= pnlUnitsButtonGroup.Width;
                _chartDisplayPanel.Height -= pnlBottom.Height;

                _digitalDisplayPanel.Width -= pnlUnitsButtonGroup.Width;
                _digitalDisplayPanel.Height -= pnlBottom.Height;

                _analogDisplayPanel.Width -= pnlUnitsButtonGroup.Width;
                _analogDisplayPanel.Height -= pnlBottom.Height;
            }
            else
            {
                // Hidden: each display grows by the same amounts it gave up. For example, a
                // 600×400 panel with a units panel 100 wide and a bottom bar 40 high becomes
                // 700×440.
                _chartDisplayPanel.Width += pnlUnitsButtonGroup.Width;
                _chartDisplayPanel.Height += pnlBottom.Height;

                _digitalDisplayPanel.Width += pnlUnitsButtonGroup.Width;
                _digitalDisplayPanel.Height += pnlBottom.Height;

                _analogDisplayPanel.Width += pnlUnitsButtonGroup.Width;
                _analogDisplayPanel.Height += pnlBottom.Height;
            }
        }

        private void showHideDetailsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Starts checked in the designer. The new state is applied to all three panels, so
            // switching views keeps the details setting.
            showHideDetailsToolStripMenuItem.Checked = !showHideDetailsToolStripMenuItem.Checked;
            _digitalDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
            _analogDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
            _chartDisplayPanel.ShowDetails = showHideDetailsToolStripMenuItem.Checked;
        }

        private void digitalToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // MutexCheckMenuItem checks this item and unchecks its siblings under Display Style.
            // The bordered picture box marks the active view, and BringToFront puts that panel
            // above the other two.
            FormUtilities.MutexCheckMenuItem(digitalToolStripMenuItem, displayStyleToolStripMenuItem);

            btnShowAnalog.BorderStyle = BorderStyle.None;
            btnShowDigital.BorderStyle = BorderStyle.FixedSingle;
            btnShowChart.BorderStyle = BorderStyle.None;

            _digitalDisplayPanel.BringToFront();
        }

        private void analogToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Same three steps as the digital handler, with the analog panel raised and its
            // picture box bordered.
            FormUtilities.MutexCheckMenuItem(analogToolStripMenuItem, displayStyleToolStripMenuItem);

            btnShowAnalog.BorderStyle = BorderStyle.FixedSingle;
            btnShowDigital.BorderStyle = BorderStyle.None;
            btnShowChart.BorderStyle = BorderStyle.None;

            _analogDisplayPanel.BringToFront();
        }

        /// <summary>
        /// Besides the menu and its picture box, the Shown handler calls this with a null sender
        /// when it opens a full log.
        /// </summary>
        private void chartToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(chartToolStripMenuItem, displayStyleToolStripMenuItem);

            btnShowAnalog.BorderStyle = BorderStyle.None;
            btnShowDigital.BorderStyle = BorderStyle.None;
            btnShowChart.BorderStyle = BorderStyle.FixedSingle;

            _chartDisplayPanel.BringToFront();
        }

        private void forwardAverageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Every type handler follows the same order: menu check, button highlight, display
            // update, then sensor configuration. The display update must come first, because
            // UpdateSensorConfiguration reads the new measurement from the digital panel.
            FormUtilities.MutexCheckMenuItem(forwardAverageToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnForwardAverage, _measurementTypeButtonGroup);

            UpdateMeasurementDisplay(Measurement.ForwardAverage);
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// Reflected average sends the same Average mode to the sensor as forward average. Only the
        /// panels' primary field and the meter scale differ.
        /// </summary>
        private void reflectedAverageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(reflectedAverageToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnReflectedAverage, _measurementTypeButtonGroup);

            UpdateMeasurementDisplay(Measurement.ReflectedAverage);
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// Match also sends Average mode. The unit shown is whichever match unit UpdateMatchDisplay
        /// last stored, VSWR by default.
        /// </summary>
        private void matchToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(matchToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnMatch, _measurementTypeButtonGroup);

            UpdateMeasurementDisplay(Measurement.Match);
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// The Peak handler maps to Measurement.Peak. UpdateMeasurementScales then selects the 4 to
        /// 400 W or 36.02 to 56.02 dBm range.
        /// </summary>
        private void forwardPeakToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(forwardPeakToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnForwardPeak, _measurementTypeButtonGroup);

            UpdateMeasurementDisplay(Measurement.Peak);
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// Burst maps to Measurement.Burst. Its meter range is fixed and ignores the input offset.
        /// </summary>
        private void forwardBurstToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(forwardBurstToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnForwardBurst, _measurementTypeButtonGroup);

            UpdateMeasurementDisplay(Measurement.Burst);
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// Crest uses one dB range in both power units, so switching units later does not move its
        /// scale bounds.
        /// </summary>
        private void crestFactorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(crestFactorToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnCrestFactor, _measurementTypeButtonGroup);

            UpdateMeasurementDisplay(Measurement.Crest);
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// With CCDF primary, each display update fills the CCDF field and passes null for the
        /// burst and duty-cycle fields, and the meter runs 0 to 100.
        /// </summary>
        private void CCDFToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(CCDFToolStripMenuItem, typeToolStripMenuItem);
            FormUtilities.SelectButton(btnCCDF, _measurementTypeButtonGroup);

            UpdateMeasurementDisplay(Measurement.CCDF);
            UpdateSensorConfiguration();
        }

        private void wattsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(wattsToolStripMenuItem, powerUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnWatts, _powerUnitsButtonGroup);

            // Changing units resets max hold on all panels, because a held maximum in the old unit
            // would be meaningless in the new one.
            UpdatePowerUnits(MeasurementUnits.Watts);
        }

        /// <summary>
        /// Same path as Watts. The power-units group is separate from the match-unit group, so the
        /// match highlight is left as it is.
        /// </summary>
        private void dBmToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(dBmToolStripMenuItem, powerUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnDecibelMilliWatts, _powerUnitsButtonGroup);

            UpdatePowerUnits(MeasurementUnits.DecibelMilliWatts);
        }

        /// <summary>
        /// Changing the match unit resets held values for the new unit, and it rescales the meters
        /// only when Match is the primary type.
        /// </summary>
        private void VSWRToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(VSWRToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnVSWR, _matchUnitsButtonGroup);

            // Changing the match unit updates the displays only. It does not send anything to the
            // sensor.
            UpdateMatchDisplay(Measurement.VSWR);
        }

        private void returnLossDecibelToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(returnLossDecibelToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnReturnLossDecibel, _matchUnitsButtonGroup);

            UpdateMatchDisplay(Measurement.ReturnLoss);
        }

        /// <summary>
        /// Rho is selected only as a match unit. Its scale bounds come from the base form's
        /// MATCH_RHO constants.
        /// </summary>
        private void rhoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(rhoToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnRho, _matchUnitsButtonGroup);

            UpdateMatchDisplay(Measurement.Rho);
        }

        private void efficiencyToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(efficiencyToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnEfficiencyPercentage, _matchUnitsButtonGroup);

            UpdateMatchDisplay(Measurement.MatchEfficiency);
        }

        /// <summary>
        /// This item selects ReflectedPercentage as the match unit. It is not the same as
        /// reflectedAverageToolStripMenuItem, which is a measurement type.
        /// </summary>
        private void reflectedToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormUtilities.MutexCheckMenuItem(reflectedToolStripMenuItem, matchUnitsToolStripMenuItem);
            FormUtilities.SelectButton(btnReflectedPercentage, _matchUnitsButtonGroup);

            UpdateMatchDisplay(Measurement.ReflectedPercentage);
        }

        private void filterFullToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Filter changes store the enum's description text and then resend the configuration.
            _sessionConfig.SetProperty(SessionPropertyName.Filter, Filter.Full.GetDescription());
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// No menu check is set here. The Filter branch of SessionPropertyChangedHandler checks
        /// this item when SetProperty raises the change, and only then does the send below run.
        /// </summary>
        private void filter400KHzToolStripMenuItem_Click(object sender, EventArgs e)
        {
            _sessionConfig.SetProperty(SessionPropertyName.Filter, Filter.FourHundredKHz.GetDescription());
            UpdateSensorConfiguration();
        }

        /// <summary>
        /// The stored text "4.5 kHz" is what the third filter case in UpdateSensorConfiguration
        /// matches.
        /// </summary>
        private void filter4Point5KHzToolStripMenuItem_Click(object sender, EventArgs e)
        {
            _sessionConfig.SetProperty(SessionPropertyName.Filter, Filter.FourPointFiveKHz.GetDescription());
            UpdateSensorConfiguration();
        }

        private void dutyCycleAutoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Unchecking Auto opens the duty-cycle dialog straight away so that a number can be
            // entered.
            dutyCycleAutoToolStripMenuItem.Checked = !dutyCycleAutoToolStripMenuItem.Checked;

            if (dutyCycleAutoToolStripMenuItem.Checked)
            {
                // The DutyCycle branch of the change handler then shows "0 %". Duty cycle is not
                // part of the SensorConfiguration, so nothing is sent to the sensor.
                _sessionConfig.SetProperty(SessionPropertyName.DutyCycle, DutyCycle.Auto);
            }
            else
            {
                // If the dialog is cancelled, the stored duty cycle is left as it was.
                specifyDutyCycleToolStripMenuItem_Click(this, EventArgs.Empty);
            }
        }

        private void specifyDutyCycleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The dialog takes 0 to 100 percent. Auto is shown as 0, matching the rule below that
            // turns 0 into Auto.
            ValueUnitsPair result = dlgInput.GetNumber(this,
                                                       ResourceManager.GetString("SetDutyCycle.Caption"),
                                                       ResourceManager.GetString("SetDutyCycle.Text"),
                                                       MeasurementUnits.Percentage,
                                                       0, 100,
                                                       _sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle).Equals(DutyCycle.Auto.ToString()) ? "0" : _sessionConfig.GetPropertyValue(SessionPropertyName.DutyCycle));

            // A null result stores nothing.
            if (result != null)
            {
                // The value is cut to a whole number before it is stored, so 37.9 becomes "37".
                string dutyCycle = ((int)result.Value).ToString();

                // The whole-number cut happens first, so any entry below 1, such as 0.6, becomes
                // "0" and is stored as Auto.
                if (dutyCycle.Equals("0"))
                {
                    dutyCycle = DutyCycle.Auto.ToString();
                }

                // For example, entering 45 stores "45". The change handler then unchecks Auto and
                // shows "45 %" in the digital panel.
                _sessionConfig.SetProperty(SessionPropertyName.DutyCycle, dutyCycle);
            }
        }

        /// <summary>
        /// The Range change is handled in SessionPropertyChangedHandler, which switches
        /// auto-scaling and rescales the meters. No configuration is sent to the sensor.
        /// </summary>
        private void rangeAutoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            _sessionConfig.SetProperty(SessionPropertyName.Range, MeterRange.Auto);
        }

        private void rangeFullToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Full turns AutoScale off on all three panels, which then keep the fixed bounds set
            // by UpdateMeasurementScales.
            _sessionConfig.SetProperty(SessionPropertyName.Range, MeterRange.Full);
        }

        private void inputOffsetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The input offset is taken in dB from 0 to 100 and stored through CoerceToDBM as a
            // string. It is not sent to the sensor until the next UpdateSensorConfiguration.
            ValueUnitsPair result = dlgInput.GetNumber(this,
                                                       ResourceManager.GetString("SetInputOffset.Caption"),
                                                       ResourceManager.GetString("SetInputOffset.Text"),
                                                       MeasurementUnits.Decibel,
                                                       0, 100,
                                                       _sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));

            if (result != null)
            {
                // Storing the value raises the InputOffset branch of the change handler. That
                // branch updates the offset field and rescales the meters at once, because most
                // power maxima include the offset.
                _sessionConfig.SetProperty(SessionPropertyName.InputOffset, PowerSensorCalculator.CoerceToDBM(result.Value, result.Units).ToString());
            }
        }

        private void matchOffsetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Takes the same 0 to 100 dB dialog and CoerceToDBM path as the input offset. The
            // match offset is not part of the SensorConfiguration, though, and only updates its
            // display field.
            ValueUnitsPair result = dlgInput.GetNumber(this,
                                                       ResourceManager.GetString("SetMatchOffset.Caption"),
                                                       ResourceManager.GetString("SetMatchOffset.Text"),
                                                       MeasurementUnits.Decibel,
                                                       0, 100,
                                                       _sessionConfig.GetPropertyValue(SessionPropertyName.MatchOffset));

            if (result != null)
            {
                _sessionConfig.SetProperty(SessionPropertyName.MatchOffset, PowerSensorCalculator.CoerceToDBM(result.Value, result.Units).ToString());
            }
        }

        private void specifyCCDFLimitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The CCDF limit takes 1 to 120 W, is stored in watts, and is sent to the sensor
            // straight away.
            ValueUnitsPair result = dlgInput.GetNumber(this,
                                                       ResourceManager.GetString("SetCCDFLimit.Caption"),
                                                       ResourceManager.GetString("SetCCDFLimit.Text"),
                                                       MeasurementUnits.Watts,
                                                       1, 120,
                                                       _sessionConfig.GetPropertyValue(SessionPropertyName.CCDFLimit));

            if (result != null)
            {
                string limit = PowerSensorCalculator.CoerceToWatts(result.Value, result.Units).ToString();
                currentCCDFLimitToolStripMenuItem.Text = ResourceManager.GetString("CurrentLimit.Text") + limit;
                // SetProperty runs the CCDFLimit branch before the send below, so the menu text
                // ends with " W" and UpdateSensorConfiguration parses the value just stored. For
                // example, 50 W is stored as "50".
                _sessionConfig.SetProperty(SessionPropertyName.CCDFLimit, limit);
                UpdateSensorConfiguration();
            }
        }

        private void zeroToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A replayed log has no sensor to zero, so the button and menu item do nothing there.
            if (_sensor == null)
            {
                return;
            }

            // The calibration cannot be started twice. A running calibration is reported and
            // nothing else happens.
            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                // The user must answer Yes before anything changes. No leaves the stream and the
                // status line untouched.
                if (MessageUtil.CheckShow(this, ResourceManager.GetString("ZeroCalibration2.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    // The stream is stopped before zeroing starts.
                    if (_sensor.IsStreamingData)
                    {
                        holdToolStripMenuItem_Click(null, EventArgs.Empty);  // Turn streaming off.
                    }

                    // The progress bar is shown and reset only when the sensor accepts the
                    // request. HandleClockTimerTick then advances it by one step per tick.
                    if (_sensor.ZeroCalibrate() == PowerSensor.ResponseStatus.Success)
                    {
                        lblStatus.Text = FormatSensorStatusString(ResourceManager.GetString("ZeroCalibrating.Text"));
                        zeroCalibrationProgressBar.Value = zeroCalibrationProgressBar.Minimum;
                        zeroCalibrationProgressBar.Visible = true;
                    }
                    else
                    {
                        // The stream is not restarted on either path. If Hold was forced above,
                        // the user must press Run again after the calibration.
                        MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration3.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }
            }
        }

        private void smoothingEnabledToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Checked is flipped by hand, because this item is not set to CheckOnClick.
            smoothingEnabledToolStripMenuItem.Checked = !smoothingEnabledToolStripMenuItem.Checked;
            // Stored as lowercase "true" or "false". bool.Parse in the change handler ignores
            // case.
            _sessionConfig.SetProperty(SessionPropertyName.SmoothingEnabled, smoothingEnabledToolStripMenuItem.Checked.ToString().ToLower());
        }

        private void specifyNumberOfReadingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The smoothing window takes 2 to 100 readings and is cut to a whole number before it
            // is stored.
            ValueUnitsPair result = dlgInput.GetNumber(this,
                                                       ResourceManager.GetString("SetSmoothingWindow.Caption"),
                                                       ResourceManager.GetString("SetSmoothingWindow.Text"),
                                                       MeasurementUnits.None,
                                                       2, 100,
                                                       _sessionConfig.GetPropertyValue(SessionPropertyName.SmoothingSampleCount));

            if (result != null)
            {
                // The whole-number cut keeps the value inside the dialog's range, so 7.8 is stored
                // as "7". The change handler passes it to the calculator with int.Parse.
                int sampleWindow = (int)result.Value;
                _sessionConfig.SetProperty(SessionPropertyName.SmoothingSampleCount, sampleWindow.ToString());
            }
        }

        private void relativeReferenceEnabledToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The change handler parses the stored text with bool.Parse, passes it to the
            // calculator and sets this item's check again to match.
            relativeReferenceEnabledToolStripMenuItem.Checked = !relativeReferenceEnabledToolStripMenuItem.Checked;
            _sessionConfig.SetProperty(SessionPropertyName.RelativeReferenceEnabled, relativeReferenceEnabledToolStripMenuItem.Checked.ToString().ToLower());
        }

        private void specifyReferenceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The reference takes 0 to 120 W and is stored in watts through CoerceToWatts.
            ValueUnitsPair result = dlgInput.GetNumber(this,
                                                       ResourceManager.GetString("SetRelativeReference.Caption"),
                                                       ResourceManager.GetString("SetRelativeReference.Text"),
                                                       MeasurementUnits.Watts,
                                                       0, 120,
                                                       _sessionConfig.GetPropertyValue(SessionPropertyName.RelativeReference));

            if (result != null)
            {
                // The change handler hands the stored string to the calculator through
                // double.Parse. ToString and Parse both use the current culture, so the text reads
                // back the same.
                _sessionConfig.SetProperty(SessionPropertyName.RelativeReference, PowerSensorCalculator.CoerceToWatts(result.Value, result.Units).ToString());
            }
        }

        private void runToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Returns silently with no sensor, a disconnected sensor, or a stream that is already
            // running, so the stream is never started twice.
            if (_sensor == null || !_sensor.IsConnected() || _sensor.IsStreamingData)
            {
                return;
            }

            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                // Run and Hold are highlighted as a pair, so exactly one of them shows as active.
                FormUtilities.SelectButton(btnRun);
                FormUtilities.DeselectButton(btnHold);

                // The menu checks are set explicitly rather than toggled, so a repeated call
                // leaves them in the same state.
                runToolStripMenuItem.Checked = true;
                holdToolStripMenuItem.Checked = false;

                lblStreamingStatus.Text = ResourceManager.GetString("DataStreamOn.Text");
                lblStreamingStatus.ForeColor = Color.Blue;

                // Starts the form's data timer and the sensor stream together. Hold stops both.
                DataTimer.Start();
                _sensor.StartDataStream();
            }
        }

        private void holdToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // This handler has no check for streaming. Callers use it to force the Hold state
            // whatever the current state is.
            if (_sensor == null)
            {
                return;
            }

            // Highlights and checks are forced into Hold even when the stream was already stopped.
            FormUtilities.SelectButton(btnHold);
            FormUtilities.DeselectButton(btnRun);

            holdToolStripMenuItem.Checked = true;
            runToolStripMenuItem.Checked = false;

            lblStreamingStatus.Text = ResourceManager.GetString("DataStreamOff.Text");
            lblStreamingStatus.ForeColor = Color.Black;

            DataTimer.Stop();
            // Stops the same two things that Run starts, and in the same order.
            _sensor.StopDataStream();
        }

        private void maxHoldToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_sensor == null)
            {
                return;
            }

            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                // The check flips only when no calibration is running. The button highlight and
                // both panels follow the new state.
                maxHoldToolStripMenuItem.Checked = !maxHoldToolStripMenuItem.Checked;
                if (maxHoldToolStripMenuItem.Checked)
                {
                    FormUtilities.SelectButton(btnMaxHold);
                }
                else
                {
                    FormUtilities.DeselectButton(btnMaxHold);
                }

                // Max hold is switched on the digital and analog panels only.
                _digitalDisplayPanel.MaxHoldEnabled = maxHoldToolStripMenuItem.Checked;
                _analogDisplayPanel.MaxHoldEnabled = maxHoldToolStripMenuItem.Checked;
            }
        }

        private void limitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The session configuration is passed by reference, so the dialog works on this form's
            // configuration and may replace it.
            frmLimits dlg = new frmLimits(ref _sessionConfig);
            // Opens as a modal dialog over this form.
            dlg.ShowDialog(this);
        }

        private void loggingSettingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Receives the session configuration by reference in the same way as the limits
            // dialog, and also opens modally.
            frmLoggingSettings dlg = new frmLoggingSettings(ref _sessionConfig);
            dlg.ShowDialog(this);
        }

        private void quickSaveDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // CurrentSensorData stays null until at least one reading exists.
            if (CurrentSensorData != null)
            {
                // Does nothing until at least one reading exists.
                _sessionLogger.SaveSingleRecord(CurrentSensorData, _sessionConfig);
            }
        }

        private void labelSaveDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (CurrentSensorData != null)
            {
                // The copy is taken before the label prompt opens, while CurrentSensorData may
                // still change as data streams in during the prompt.
                SensorRecord record = CurrentSensorData.Copy();
                // Only the copy is saved, so the saved values are those from the moment the button
                // was pressed, not from when the label was entered.
                string label = dlgInput.GetText(this,
                                                ResourceManager.GetString("LabelAndSaveData.Caption"),
                                                ResourceManager.GetString("LabelAndSaveData.Text"));

                // A null label means the prompt was cancelled, and nothing is saved.
                if (label != null)
                {
                    _sessionLogger.SaveSingleRecord(record, _sessionConfig, label);
                }
            }
        }

        private void enableDataLoggingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // CheckOnClick is set in the designer, so Checked already holds the new state when
            // this runs.
            _sessionConfig.SetProperty(SessionPropertyName.LoggingEnabled, enableDataLoggingToolStripMenuItem.Checked.ToString().ToLower());
        }

        private void aboutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A replayed log has no sensor to describe, so About does nothing there.
            if (_sensor != null)
            {
                frmAboutSensor dlg = new frmAboutSensor(_sensor);
                dlg.ShowDialog(this);
            }
        }

        /// <summary>
        /// The side panels overlap in one place, so the panel brought to the front is the only one
        /// the user sees.
        /// </summary>
        private void btnType_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnType, _bottomButtonGroup);
            pnlTypeButtonGroup.BringToFront();
        }

        private void btnUnits_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnUnits, _bottomButtonGroup);
            pnlUnitsButtonGroup.BringToFront();
        }

        private void btnConfigure_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnConfigure, _bottomButtonGroup);
            pnlConfigureButtonGroup.BringToFront();
        }

        private void btnAmplitude_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnAmplitude, _bottomButtonGroup);
            pnlAmplitudeButtonGroup.BringToFront();
        }

        /// <summary>
        /// Reachable only from a live-sensor form, because the log constructor disables this
        /// button.
        /// </summary>
        private void btnFile_Click(object sender, EventArgs e)
        {
            FormUtilities.SelectButton(btnFile, _bottomButtonGroup);
            pnlFileButtonGroup.BringToFront();
        }

        private void btnLogFolder_Click(object sender, EventArgs e)
        {
            // Both settings are captured before the preferences dialog so they can be compared
            // with what it writes back.
            string oldLoggingFormat = Settings.Default.LoggingFormat;
            string oldLogDirectory = Settings.Default.LogDirectory;
            // LoggingOnly limits the dialog to the logging options. The settings it writes are
            // compared with the two values captured above.
            frmPreferences preferencesDialog = new frmPreferences(_sessionConfig);
            preferencesDialog.DisplayMode = frmPreferences.DisplayModeEnum.LoggingOnly;
            preferencesDialog.ShowDialog(this);

            // A restart notice is shown only when logging is on and the format or the directory
            // has changed.
            if (bool.Parse(_sessionConfig.GetPropertyValue(SessionPropertyName.LoggingEnabled))
                && (!oldLoggingFormat.Equals(Settings.Default.LoggingFormat) || !oldLogDirectory.Equals(Settings.Default.LogDirectory)))
            {
                // the File Settings are different from the one the User used to save the Data.
                MessageBox.Show(this, ResourceManager.GetString("LoggingUpdatedRestartRequired.Text"), ResourceManager.GetString("LoggingUpdated.Caption"), 
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

        }

        private void btnFilter_Click(object sender, EventArgs e)
        {
            // While the side menu is open, a second side button is ignored. Refilling the shared
            // menu strip in the middle of its use would mix two submenus.
            if (sideButtonsMenuStrip.Visible)
            {
                return;
            }

            FormUtilities.DropDownMenuToContextMenu(ref filterToolStripMenuItem, DynamicToolStripMenuItem_Click, ref sideButtonsMenuStrip);
            // The negative X offset puts the menu to the left of the button, measured with the
            // width it has after being filled.
            sideButtonsMenuStrip.Show(btnFilter, -sideButtonsMenuStrip.Width, 0);
        }

        /// <summary>
        /// Shows the Auto item and the specify item. Both reach their handlers through
        /// DynamicToolStripMenuItem_Click.
        /// </summary>
        private void btnDutyCycle_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible)
            {
                return;
            }

            FormUtilities.DropDownMenuToContextMenu(ref dutyCycleToolStripMenuItem, DynamicToolStripMenuItem_Click, ref sideButtonsMenuStrip);
            // The same negative-width offset as the other side buttons places the menu to the left
            // of this button.
            sideButtonsMenuStrip.Show(btnDutyCycle, -sideButtonsMenuStrip.Width, 0);
        }

        /// <summary>
        /// Shows the Auto and Full range items, whose handlers only store the range.
        /// </summary>
        private void btnMeterRange_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible)
            {
                return;
            }

            FormUtilities.DropDownMenuToContextMenu(ref rangeToolStripMenuItem, DynamicToolStripMenuItem_Click, ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnMeterRange, -sideButtonsMenuStrip.Width, 0);
        }

        /// <summary>
        /// The current-limit item has no _Click method, so clicking it through the side menu finds
        /// no handler and does nothing.
        /// </summary>
        private void btnCCDFLimit_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible)
            {
                return;
            }

            FormUtilities.DropDownMenuToContextMenu(ref CCDFLimitToolStripMenuItem, DynamicToolStripMenuItem_Click, ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnCCDFLimit, -sideButtonsMenuStrip.Width, 0);
        }

        /// <summary>
        /// The smoothing submenu includes a separator between the enable item and the reading-count
        /// item.
        /// </summary>
        private void btnSmoothing_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible)
            {
                return;
            }

            FormUtilities.DropDownMenuToContextMenu(ref smoothingToolStripMenuItem, DynamicToolStripMenuItem_Click, ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnSmoothing, -sideButtonsMenuStrip.Width, 0);
        }

        /// <summary>
        /// Shows the relative-reference enable item and the specify-reference item.
        /// </summary>
        private void btnRelative_Click(object sender, EventArgs e)
        {
            if (sideButtonsMenuStrip.Visible)
            {
                return;
            }

            FormUtilities.DropDownMenuToContextMenu(ref relativeReferenceToolStripMenuItem, DynamicToolStripMenuItem_Click, ref sideButtonsMenuStrip);
            sideButtonsMenuStrip.Show(btnRelative, -sideButtonsMenuStrip.Width, 0);
        }

        private void UpdatePowerUnits(MeasurementUnits units)
        {
            // Turn off events while processing this function to prevent unwanted changes.
            _sessionConfig.EventsEnabled = false;
            // Events are off around this write because the Units branch of
            // SessionPropertyChangedHandler clicks the Watts or dBm menu item, and that click
            // calls this method again. Without the guard the two would call each other without
            // end.
            _sessionConfig.SetProperty(SessionPropertyName.Units, units);
            _sessionConfig.EventsEnabled = true;

            // All three panels get the same unit, so switching views shows values in the chosen
            // unit.
            _digitalDisplayPanel.Units = units;
            _analogDisplayPanel.Units = units;
            _chartDisplayPanel.Units = units;

            // The reset is done on every panel, whichever one is visible.
            _digitalDisplayPanel.ResetMaxHold();
            _analogDisplayPanel.ResetMaxHold();
            _chartDisplayPanel.ResetMaxHold();

            // Rescaling is needed because the two units use different bounds. For example, forward
            // average moves from 0.15 to 150 W to 21.8 to 51.8 dBm.
            UpdateMeasurementScales();
        }

        private void UpdateMeasurementDisplay(Measurement measurement)
        {
            // Turn off events while processing this function to prevent unwanted changes.
            _sessionConfig.EventsEnabled = false;
            // Same guard as in UpdatePowerUnits. The Measurement branch of the change handler
            // clicks a type menu item, and that click would re-enter this method.
            _sessionConfig.SetProperty(SessionPropertyName.Measurement, measurement);
            _sessionConfig.EventsEnabled = true;

            // Every panel gets the new measurement, but UpdateSensorConfiguration and
            // UpdateMeasurementScales read only the digital panel's value.
            _digitalDisplayPanel.PrimaryMeasurement = measurement;
            _analogDisplayPanel.PrimaryMeasurement = measurement;
            _chartDisplayPanel.PrimaryMeasurement = measurement;     

            // Resetting for the new measurement clears values held for the previous one.
            _digitalDisplayPanel.ResetMaxHold(measurement);  // Have display contents reset.
            _analogDisplayPanel.ResetMaxHold(measurement);
            _chartDisplayPanel.ResetMaxHold(measurement);
            
            // Rescaling after the measurement changes picks the new type's bounds, such as 4 to
            // 400 W when switching to Peak.
            UpdateMeasurementScales();
        }

        private void UpdateMatchDisplay(Measurement measurement)
        {
            // Turn off events while processing this function to prevent unwanted changes.
            _sessionConfig.EventsEnabled = false;
            // Same guard again. The MatchMeasurement branch of the change handler clicks a
            // match-unit item, and that click would call back into this method.
            _sessionConfig.SetProperty(SessionPropertyName.MatchMeasurement, measurement);
            _sessionConfig.EventsEnabled = true;

            // The match unit is set on every panel, so each view shows the same match figure.
            _digitalDisplayPanel.MatchMeasurement = measurement;
            _analogDisplayPanel.MatchMeasurement = measurement;
            _chartDisplayPanel.MatchMeasurement = measurement;

            _digitalDisplayPanel.ResetMaxHold(measurement);  // Have display contents reset.
            _analogDisplayPanel.ResetMaxHold(measurement);
            _chartDisplayPanel.ResetMaxHold(measurement);

            // The meter scale depends on the match unit only when Match is the primary
            // measurement. For any other type, rescaling here would change nothing.
            if (_digitalDisplayPanel.PrimaryMeasurement == Measurement.Match)
            {
                UpdateMeasurementScales();
            }
        }

        /// <summary>
        /// Builds a SensorConfiguration from the digital panel and the session properties and sends
        /// it to the sensor. It does nothing with no live sensor or before the form is shown. It
        /// refuses while a zero calibration runs. Streaming is paused around the send and resumed
        /// after.
        /// </summary>
        private void UpdateSensorConfiguration()
        {
            // _sessionReady stays false until the Shown event. This keeps the clicks made while
            // the form is built from sending one configuration per click, and it also holds for
            // the log-replay instance, whose _sensor is null.
            if (_sensor == null || !_sessionReady)
            {
                return;
            }

            if (_sensor.IsZeroCalibrating)
            {
                MessageBox.Show(this, ResourceManager.GetString("ZeroCalibration1.Text"), ResourceManager.GetString("ZeroCalibration.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                // A new configuration object is built for each send, so any field not set below
                // keeps the value SensorConfiguration starts with.
                SensorConfiguration c = new SensorConfiguration();

                // The digital panel's PrimaryMeasurement is the source of truth here. Callers must
                // set it, through UpdateMeasurementDisplay, before calling this method, or the
                // previous measurement is sent.
                switch (_digitalDisplayPanel.PrimaryMeasurement)
                {
                    // Only the seven types in the Type menu are handled. Any other primary
                    // measurement leaves c.Measurement at its starting value.
                    case Measurement.CCDF:
                        c.Measurement = (uint)PowerSensor5012.MeasurementType.CCDF;
                        break;
                    case Measurement.Crest:
                        c.Measurement = (uint)PowerSensor5012.MeasurementType.Crest;
                        break;
                    case Measurement.Burst:
                        c.Measurement = (uint)PowerSensor5012.MeasurementType.Burst;
                        break;
                    case Measurement.Peak:
                        c.Measurement = (uint)PowerSensor5012.MeasurementType.Peak;
                        break;
                    // Forward average, reflected average and match all put the sensor in the same
                    // Average mode. They differ only in what the panels display.
                    case Measurement.ForwardAverage:
                    case Measurement.ReflectedAverage:
                    case Measurement.Match:
                        c.Measurement = (uint)PowerSensor5012.MeasurementType.Average;
                        break;
                }

                c.Units = (uint)PowerSensor5012.PowerUnits.Auto;  // Must use Auto in order set to correct range in metering.
                // ParseConfigInput turns the stored input-offset text into a number, and the
                // number is sent as a float in dB.
                c.Offset = (float)ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));

                // The stored filter string must match one of these labels exactly. "400 kHz" and
                // "4.5 kHz" are the Description texts of the Filter enum. If nothing matches,
                // c.Filter keeps whatever value the new SensorConfiguration was built with.
                switch (_sessionConfig.GetPropertyValue(SessionPropertyName.Filter))
                {
                    case "Full":
                        c.Filter = (float)PowerSensor5012.FilterBandwidth.Full;
                        break;
                    case "400 kHz":
                        c.Filter = (float)PowerSensor5012.FilterBandwidth.FourHundredKHz;
                        break;
                    case "4.5 kHz":
                        c.Filter = (float)PowerSensor5012.FilterBandwidth.FourPointFiveKHz;
                        break;
                }

                // The CCDF limit is stored in watts by its dialog and sent as a float in watts.
                c.CCDFLimit = (float)ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.CCDFLimit));

                string info;

                // Configuration debug information.
                info = string.Format("{0}:\t{1} ({2})\r\n", 
                    ResourceManager.GetString("Measurement.Text"),
                    Enum.GetName(typeof(PowerSensor5012.MeasurementType), c.Measurement),
                    c.Measurement);
                info += string.Format("{0}:\t\t{1} ({2})\r\n", 
                    ResourceManager.GetString("Units.Text"),
                    Enum.GetName(typeof(PowerSensor5012.PowerUnits), c.Units), 
                    c.Units);
                info += string.Format("{0}:\t\t{1} Hz\r\n", 
                    ResourceManager.GetString("Filter.Text"),
                    c.Filter);
                info += string.Format("{0}:\t{1} W\r\n", 
                    ResourceManager.GetString("CCDFLimit.Text"), 
                    c.CCDFLimit);

                // The streaming state is captured before Hold is pressed, because Hold clears it.
                // Only a stream that was running before is restarted afterwards.
                bool isStreaming = _sensor.IsStreamingData;

                if (isStreaming)
                {
                    // The stream is stopped before the configuration is sent. Refresh repaints the
                    // Hold state before the send and the message box block the UI thread.
                    btnHold.PerformClick();
                    Refresh();
                }

                // The same info text goes with both the success message and the failure message,
                // so the user sees what was attempted either way.
                if (_sensor.SendConfiguration(c) == PowerSensor.ResponseStatus.Success)
                {
                    MessageUtil.CheckShow(this, ResourceManager.GetString("SensorConfiguration1.Text") + "\r\n\r\n" + info, ResourceManager.GetString("SensorConfiguration.Caption"));
                }
                else
                {
                    MessageUtil.CheckShow(this, ResourceManager.GetString("SensorConfiguration2.Text") + "\r\n\r\n" + info, ResourceManager.GetString("SensorConfiguration.Caption"));
                }

                if (isStreaming)
                {
                    // Run is pressed again only if the stream was running on entry, so a sensor
                    // that was on Hold stays on Hold.
                    btnRun.PerformClick();
                    // The form is repainted after Run so the stream-on state shows at once.
                    Refresh();
                }
            }
        }

        /// <summary>
        /// Sets the same meter range on all three panels from the digital panel's measurement and
        /// units, then redraws. Only the forward average, reflected average and peak maxima move
        /// with the input offset. Burst, crest, CCDF and the match units keep fixed ranges.
        /// </summary>
        private void UpdateMeasurementScales()
        {
            // The input offset is stored in dB. In dBm mode it adds straight to the maximum, so an
            // offset of 10 raises the forward average top from 51.8 to 61.8.
            double offset = ParseConfigInput(_sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset));

            // Both bounds stay 0 for any primary measurement the switch does not list, which gives
            // a 0 to 0 scale.
            double min = 0;
            double max = 0;

            if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
            {
                // In watt mode the offset is converted by dBm_To_Watts before it is added to the
                // watt maximum.
                offset = PowerSensorCalculator.dBm_To_Watts(offset);
            }

            // The switch reads the digital panel's measurement, which UpdateMeasurementDisplay
            // keeps equal on all three panels.
            switch (_digitalDisplayPanel.PrimaryMeasurement)
            {
                case Measurement.Match:
                    switch (_digitalDisplayPanel.MatchMeasurement)
                    {
                        case Measurement.VSWR:
                            min = MATCH_VSWR_METER_SCALE_MIN;
                            // MATCH_VSWR_METER_SCALE_MAX comes from the base form. A VSWR of 1 is
                            // the lowest possible value, so it is the floor.
                            max = MATCH_VSWR_METER_SCALE_MAX;
                            break;
                        // Return loss is shown as a negative dB figure, from -50 up to 0.
                        case Measurement.ReturnLoss:
                            min = MATCH_RETURN_LOSS_DB_SCALE_MIN;
                            max = MATCH_RETURN_LOSS_DB_SCALE_MAX;
                            break;
                        case Measurement.Rho:
                            min = MATCH_RHO_SCALE_MIN;
                            max = MATCH_RHO_SCALE_MAX;
                            break;
                        case Measurement.MatchEfficiency:
                            min = MATCH_EFFICIENCY_PERCENTAGE_SCALE_MIN;
                            max = MATCH_EFFICIENCY_PERCENTAGE_SCALE_MAX;
                            break;
                        case Measurement.ReflectedPercentage:
                            min = MATCH_REFLECTED_PERCENTAGE_SCALE_MIN;
                            max = MATCH_REFLECTED_PERCENTAGE_SCALE_MAX;
                            break;
                    }
                    break;
                // With a 0 dB offset in dBm mode this gives 21.8 to 51.8. A 10 dB offset gives
                // 21.8 to 61.8.
                case Measurement.ForwardAverage:
                    if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
                    {
                        min = FORWARD_AVERAGE_METER_SCALE_WATTS_MIN;
                        max = FORWARD_AVERAGE_METER_SCALE_WATTS_MAX + offset;
                    }
                    else
                    {
                        min = FORWARD_AVERAGE_METER_SCALE_DBM_MIN;
                        max = FORWARD_AVERAGE_METER_SCALE_DBM_MAX + offset;
                    }
                    break;
                // With no offset in dBm mode the range is 3.8 to 51.8. In watt mode it is 0.0024 W
                // to 150 W plus the converted offset.
                case Measurement.ReflectedAverage:
                    if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
                    {
                        min = REFLECTED_AVERAGE_METER_SCALE_WATTS_MIN;
                        max = REFLECTED_AVERAGE_METER_SCALE_WATTS_MAX + offset;
                    }
                    else
                    {
                        min = REFLECTED_AVERAGE_METER_SCALE_DBM_MIN;
                        max = REFLECTED_AVERAGE_METER_SCALE_DBM_MAX + offset;
                    }
                    break;
                case Measurement.Peak:
                    if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
                    {
                        min = FORWARD_PEAK_SCALE_WATTS_MIN;
                        max = FORWARD_PEAK_SCALE_WATTS_MAX + offset;
                    }
                    else
                    {
                        min = FORWARD_PEAK_SCALE_DBM_MIN;
                        max = FORWARD_PEAK_SCALE_DBM_MAX + offset;
                    }
                    break;
                // Burst ignores the offset in both units.
                case Measurement.Burst:
                    if (_digitalDisplayPanel.Units == MeasurementUnits.Watts)
                    {
                        min = FORWARD_BURST_MANUAL_SCALE_WATTS_MIN;
                        max = FORWARD_BURST_MANUAL_SCALE_WATTS_MAX;
                    }
                    else
                    {
                        min = FORWARD_BURST_MANUAL_SCALE_DBM_MIN;
                        max = FORWARD_BURST_MANUAL_SCALE_DBM_MAX;
                    }
                    break;
                case Measurement.Crest:
                    min = CREST_FACTOR_DB_SCALE_MIN;
                    max = CREST_FACTOR_DB_SCALE_MAX;
                    break;
                case Measurement.CCDF:
                    min = CCDF_PERCENTAGE_SCALE_MIN;
                    max = CCDF_PERCENTAGE_SCALE_MAX;
                    break;
            }

            // The same bounds go to every panel, so switching views does not change the scale.
            _digitalDisplayPanel.SetMeterScale(min, max);
            _analogDisplayPanel.SetMeterScale(min, max);
            _chartDisplayPanel.SetMeterScale(min, max);

            // Redraws at once so the new scale is seen without waiting for the next reading.
            UpdateDisplays();
        }

        /// <summary>
        /// Sets which fields each panel shows and where. It must run after the calculator exists
        /// and before any display update.
        /// </summary>
        private void InitializeDisplayPanels()
        {
            // Used to control which fields are displayed and where they are displayed on the Digital panel.
            _digitalDisplayPanelDetails = new DetailsTable();
            // The two numbers place a field in the digital panel's grid, and no position is used
            // twice.
            _digitalDisplayPanelDetails.Add(Measurement.ForwardAverage, MeasurementUnits.Watts, 0, 0);
            // The first number steps 0 to 5 within a group of six, and the second number, 0 to 2,
            // picks the group. Forward average watts and dBm sit at 0,0 and 1,0.
            _digitalDisplayPanelDetails.Add(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, 1, 0);
            _digitalDisplayPanelDetails.Add(Measurement.Peak, MeasurementUnits.Watts, 2, 0);
            _digitalDisplayPanelDetails.Add(Measurement.Peak, MeasurementUnits.DecibelMilliWatts, 3, 0);
            // Session-property fields take grid cells too. They are filled with text, such as "10
            // dB", rather than with measured pairs.
            _digitalDisplayPanelDetails.Add(SessionPropertyName.InputOffset, 4, 0);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.Range, 5, 0);
            _digitalDisplayPanelDetails.Add(Measurement.ReflectedAverage, MeasurementUnits.Watts, 0, 1);
            _digitalDisplayPanelDetails.Add(Measurement.ReflectedAverage, MeasurementUnits.DecibelMilliWatts, 1, 1);
            _digitalDisplayPanelDetails.Add(Measurement.Burst, MeasurementUnits.Watts, 2, 1);
            _digitalDisplayPanelDetails.Add(Measurement.Burst, MeasurementUnits.DecibelMilliWatts, 3, 1);
            _digitalDisplayPanelDetails.Add(Measurement.DutyCycle, 4, 1);
            _digitalDisplayPanelDetails.Add(Measurement.Filter, 5, 1);
            _digitalDisplayPanelDetails.Add(Measurement.VSWR, 0, 2);
            _digitalDisplayPanelDetails.Add(Measurement.ReturnLoss, 1, 2);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.MatchOffset, 2, 2);
            _digitalDisplayPanelDetails.Add(Measurement.Crest, 3, 2);
            _digitalDisplayPanelDetails.Add(Measurement.CCDF, 4, 2);
            _digitalDisplayPanelDetails.Add(SessionPropertyName.CCDFLimit, 5, 2);
            // These three are registered without a position.
            _digitalDisplayPanelDetails.Add(Measurement.Rho);
            _digitalDisplayPanelDetails.Add(Measurement.MatchEfficiency);
            _digitalDisplayPanelDetails.Add(Measurement.ReflectedPercentage);
            // The digital panel is the only one given this DetailsTable.
            _digitalDisplayPanel.DetailsTable = _digitalDisplayPanelDetails;

            // Used to control which set of numeric fields are displayed in the Digital panel.
            DetailViewTable viewTable = new DetailViewTable();

            // One view per primary measurement, which also names the two fields shown with it.
            // Every type in the Type menu has an entry, and a new type needs one too.
            viewTable.AddView(Measurement.ForwardAverage, Measurement.ReflectedAverage, Measurement.Match);
            viewTable.AddView(Measurement.ReflectedAverage, Measurement.ForwardAverage, Measurement.Match);
            viewTable.AddView(Measurement.Match, Measurement.ForwardAverage, Measurement.ReflectedAverage);
            viewTable.AddView(Measurement.Peak, Measurement.Crest, Measurement.ForwardAverage);
            viewTable.AddView(Measurement.Burst, Measurement.DutyCycle, Measurement.ForwardAverage);
            viewTable.AddView(Measurement.Crest, Measurement.Peak, Measurement.ForwardAverage);
            // CCDF pairs with a session property, the CCDF limit, instead of a second measurement.
            viewTable.AddView(Measurement.CCDF, Measurement.Peak, SessionPropertyName.CCDFLimit);

            // All three panels share one view table instance.
            _digitalDisplayPanel.ViewTable = viewTable;
            _analogDisplayPanel.ViewTable = viewTable;
            _chartDisplayPanel.ViewTable = viewTable;
        }

        protected override void UpdateLayouts()
        {
            // The base layout runs first, then each panel lays out its own fields.
            base.UpdateLayouts();

            _digitalDisplayPanel.UpdateLayout();
            _analogDisplayPanel.UpdateLayout();
            _chartDisplayPanel.UpdateLayout();
        }

        protected override void HandleClockTimerTick()
        {
            // Uses the same long-time and day-date format as the constructors.
            lblCurrentTime.Text = string.Format("{0:T}, {0:ddd dd-MMM-yyyy}", DateTime.Now);

            // Advances the zero-calibration bar once per clock tick while a calibration runs and
            // the bar is visible. It stops at Maximum.
            if (_sensor.IsZeroCalibrating && zeroCalibrationProgressBar.Visible && zeroCalibrationProgressBar.Value < zeroCalibrationProgressBar.Maximum)
            {
                // The bar moves by one per tick. For example, with Minimum 0 and Maximum 100 it
                // fills after 100 ticks and then stays full until OnZeroCalibrationComplete.
                zeroCalibrationProgressBar.Value++;
            }
        }

        protected override void InitializeSessionConfiguration()
        {
            // Events stay off so that setting defaults does not fire the change handler, which
            // would click menu items and send configuration before the form is ready.
            _sessionConfig.EventsEnabled = false;  // Turn off events while the session is being initialized.
            
            // The base sets the shared defaults first. The lines below add or replace the values
            // this sensor type needs.
            base.InitializeSessionConfiguration();

            // The default CCDF limit of 120 W is the top of the range the limit dialog allows.
            _sessionConfig.SetProperty(SessionPropertyName.CCDFLimit, "120");
            _sessionConfig.SetProperty(SessionPropertyName.DutyCycle, DutyCycle.Auto);
            _sessionConfig.SetProperty(SessionPropertyName.Filter, Filter.Full);
            // Stored as the text "0.0", which the digital panel shows as "0.0 dB".
            _sessionConfig.SetProperty(SessionPropertyName.MatchOffset, "0.0");

            // No change handler ran for these defaults. The designer's checks already match them,
            // with the Auto duty cycle and the Full filter checked.
            _sessionConfig.EventsEnabled = true;  // Turn events back on.
        }

        protected override void UpdateChartDisplay()
        {
            // With charting turned off, the chart panel is disabled and skips every update.
            _chartDisplayPanel.Enabled = Settings.Default.ChartingEnabled;

            if (!Settings.Default.ChartingEnabled) return;

            // The cast throws InvalidCastException if _calculator is of another type. Both
            // constructors assign a PowerSensor5012Calculator.
            PowerSensor5012Calculator c = (PowerSensor5012Calculator)_calculator; // Cached for speed.

            // The current session configuration is applied on every update, so changes made in
            // dialogs reach the chart without a separate notice.
            _chartDisplayPanel.ApplyConfiguration(_sessionConfig);
            _chartDisplayPanel.UpdateDisplay();
            // Power fields are sent in both units, matching the digital panel, so the chart
            // details can show watts and dBm side by side.
            _chartDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.Watts, c.GetForwardAverage(MeasurementUnits.Watts));
            _chartDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, c.GetForwardAverage(MeasurementUnits.DecibelMilliWatts));
            _chartDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, MeasurementUnits.Watts, c.GetReflectedAverage(MeasurementUnits.Watts));
            _chartDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, MeasurementUnits.DecibelMilliWatts, c.GetReflectedAverage(MeasurementUnits.DecibelMilliWatts));
            _chartDisplayPanel.UpdateDetail(Measurement.Peak, MeasurementUnits.Watts, c.GetPeak(MeasurementUnits.Watts));
            _chartDisplayPanel.UpdateDetail(Measurement.Peak, MeasurementUnits.DecibelMilliWatts, c.GetPeak(MeasurementUnits.DecibelMilliWatts));
            _chartDisplayPanel.UpdateDetail(Measurement.VSWR, c.GetVSWR());
            _chartDisplayPanel.UpdateDetail(Measurement.ReturnLoss, c.GetReturnLoss());
            // Crest follows the chart panel's own unit, unlike the power fields above.
            _chartDisplayPanel.UpdateDetail(Measurement.Crest, c.GetCrest(_chartDisplayPanel.Units));
            _chartDisplayPanel.UpdateDetail(Measurement.Rho, c.GetRho());
            _chartDisplayPanel.UpdateDetail(Measurement.MatchEfficiency, c.GetEfficiencyPercentage());
            _chartDisplayPanel.UpdateDetail(Measurement.ReflectedPercentage, c.GetReflectedPercentage());
            _chartDisplayPanel.UpdateDetail(SessionPropertyName.CCDFLimit, _sessionConfig.GetPropertyValue(SessionPropertyName.CCDFLimit) + " W");

            // CCDF and the burst and duty-cycle fields are never shown together. Passing null
            // clears the field that does not apply.
            if (_chartDisplayPanel.PrimaryMeasurement == Measurement.CCDF)
            {
                _chartDisplayPanel.UpdateDetail(Measurement.CCDF, c.GetCCDF());
                _chartDisplayPanel.UpdateDetail(Measurement.DutyCycle, (ValueUnitsPair)null);
                _chartDisplayPanel.UpdateDetail(Measurement.Burst, MeasurementUnits.Watts, (ValueUnitsPair)null);
                _chartDisplayPanel.UpdateDetail(Measurement.Burst, MeasurementUnits.DecibelMilliWatts, (ValueUnitsPair)null);
            }
            else
            {
                _chartDisplayPanel.UpdateDetail(Measurement.CCDF, (ValueUnitsPair)null);
                _chartDisplayPanel.UpdateDetail(Measurement.DutyCycle, c.GetDutyCycle());
                _chartDisplayPanel.UpdateDetail(Measurement.Burst, MeasurementUnits.Watts, c.GetBurst(MeasurementUnits.Watts));
                _chartDisplayPanel.UpdateDetail(Measurement.Burst, MeasurementUnits.DecibelMilliWatts, c.GetBurst(MeasurementUnits.DecibelMilliWatts));
            }
        }

        protected override void UpdateAnalogDisplay()
        {
            PowerSensor5012Calculator c = (PowerSensor5012Calculator)_calculator;  // Cached for speed.
            // The power unit is read once, so every field in this update uses the same unit.
            MeasurementUnits units = _analogDisplayPanel.Units;  // Cached for speed.

            _analogDisplayPanel.UpdateDisplay();
            // The analog panel keys each field by measurement only, so each field gets one value
            // in the cached unit.
            _analogDisplayPanel.UpdateDetail(Measurement.ForwardAverage, c.GetForwardAverage(units));
            _analogDisplayPanel.UpdateDetail(Measurement.Peak, c.GetPeak(units));
            _analogDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, c.GetReflectedAverage(units));
            _analogDisplayPanel.UpdateDetail(Measurement.VSWR, c.GetVSWR());
            _analogDisplayPanel.UpdateDetail(Measurement.ReturnLoss, c.GetReturnLoss());
            _analogDisplayPanel.UpdateDetail(Measurement.Crest, c.GetCrest(units));
            _analogDisplayPanel.UpdateDetail(Measurement.Rho, c.GetRho());
            _analogDisplayPanel.UpdateDetail(Measurement.MatchEfficiency, c.GetEfficiencyPercentage());
            _analogDisplayPanel.UpdateDetail(Measurement.ReflectedPercentage, c.GetReflectedPercentage());
            _analogDisplayPanel.UpdateDetail(SessionPropertyName.CCDFLimit, _sessionConfig.GetPropertyValue(SessionPropertyName.CCDFLimit) + " W");

            if (_analogDisplayPanel.PrimaryMeasurement == Measurement.CCDF)
            {
                _analogDisplayPanel.UpdateDetail(Measurement.CCDF, c.GetCCDF());
                _analogDisplayPanel.UpdateDetail(Measurement.DutyCycle, (ValueUnitsPair)null);  // Remove field if it is present.
                // Burst is a single field here, cleared with one call, while the digital and chart
                // panels clear a watt field and a dBm field.
                _analogDisplayPanel.UpdateDetail(Measurement.Burst, (ValueUnitsPair)null);  // Remove field if it is present.
            }
            else
            {
                _analogDisplayPanel.UpdateDetail(Measurement.CCDF, (ValueUnitsPair)null);  // Remove field if it is present.
                _analogDisplayPanel.UpdateDetail(Measurement.DutyCycle, c.GetDutyCycle());
                _analogDisplayPanel.UpdateDetail(Measurement.Burst, c.GetBurst(units));
            }

            // Limits are checked after all fields are updated, so warnings use this update's
            // values.
            _analogDisplayPanel.ProcessLimitWarnings(_sessionConfig.Limits);
        }

        protected override void UpdateDigitalDisplay()
        {
            PowerSensor5012Calculator c = (PowerSensor5012Calculator)_calculator;  // Cached for speed.

            _digitalDisplayPanel.UpdateDisplay();
            // Each power measurement is pushed in both units, because the details table gives both
            // units a grid cell.
            _digitalDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.Watts, c.GetForwardAverage(MeasurementUnits.Watts));
            _digitalDisplayPanel.UpdateDetail(Measurement.ForwardAverage, MeasurementUnits.DecibelMilliWatts, c.GetForwardAverage(MeasurementUnits.DecibelMilliWatts));
            _digitalDisplayPanel.UpdateDetail(Measurement.Peak, MeasurementUnits.Watts, c.GetPeak(MeasurementUnits.Watts));
            _digitalDisplayPanel.UpdateDetail(Measurement.Peak, MeasurementUnits.DecibelMilliWatts, c.GetPeak(MeasurementUnits.DecibelMilliWatts));
            _digitalDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, MeasurementUnits.Watts, c.GetReflectedAverage(MeasurementUnits.Watts));
            _digitalDisplayPanel.UpdateDetail(Measurement.ReflectedAverage, MeasurementUnits.DecibelMilliWatts, c.GetReflectedAverage(MeasurementUnits.DecibelMilliWatts));
            _digitalDisplayPanel.UpdateDetail(Measurement.VSWR, c.GetVSWR());
            _digitalDisplayPanel.UpdateDetail(Measurement.ReturnLoss, c.GetReturnLoss());
            // The crest factor follows the panel's selected unit. The power fields are shown in
            // both units side by side.
            _digitalDisplayPanel.UpdateDetail(Measurement.Crest, c.GetCrest(_digitalDisplayPanel.Units));
            _digitalDisplayPanel.UpdateDetail(Measurement.Rho, c.GetRho());
            // The filter shown here is the calculator's value, registered as Measurement.Filter in
            // the details table. The session-property Filter field is updated by the change
            // handler.
            _digitalDisplayPanel.UpdateDetail(Measurement.Filter, c.GetFilter());
            _digitalDisplayPanel.UpdateDetail(Measurement.ReflectedPercentage, c.GetReflectedPercentage());
            _digitalDisplayPanel.UpdateDetail(Measurement.MatchEfficiency, c.GetEfficiencyPercentage());

            if (_digitalDisplayPanel.PrimaryMeasurement == Measurement.CCDF)
            {
                _digitalDisplayPanel.UpdateDetail(Measurement.CCDF, c.GetCCDF());
                _digitalDisplayPanel.UpdateDetail(Measurement.DutyCycle, (ValueUnitsPair)null);
                _digitalDisplayPanel.UpdateDetail(Measurement.Burst, MeasurementUnits.Watts, (ValueUnitsPair)null);
                _digitalDisplayPanel.UpdateDetail(Measurement.Burst, MeasurementUnits.DecibelMilliWatts, (ValueUnitsPair)null);
            }
            else
            {
                _digitalDisplayPanel.UpdateDetail(Measurement.CCDF, (ValueUnitsPair)null);
                _digitalDisplayPanel.UpdateDetail(Measurement.DutyCycle, c.GetDutyCycle());
                _digitalDisplayPanel.UpdateDetail(Measurement.Burst, MeasurementUnits.Watts, c.GetBurst(MeasurementUnits.Watts));
                _digitalDisplayPanel.UpdateDetail(Measurement.Burst, MeasurementUnits.DecibelMilliWatts, c.GetBurst(MeasurementUnits.DecibelMilliWatts));
            }

            // Offsets and the CCDF limit are shown as text with their unit added.
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.InputOffset, _sessionConfig.GetPropertyValue(SessionPropertyName.InputOffset) + " dB");
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.MatchOffset, _sessionConfig.GetPropertyValue(SessionPropertyName.MatchOffset) + " dB");
            _digitalDisplayPanel.UpdateDetail(SessionPropertyName.CCDFLimit, _sessionConfig.GetPropertyValue(SessionPropertyName.CCDFLimit) + " W");
            
            // Limit warnings are checked on the digital panel after all its fields hold this
            // update's values.
            _digitalDisplayPanel.ProcessLimitWarnings(_sessionConfig.Limits);
        }

        protected override void SessionPropertyChangedHandler(SessionProperty property)
        {
            // The base handler runs first so that shared properties are processed before the
            // fields of this form.
            base.SessionPropertyChangedHandler(property);

            switch (property.Name)
            {
                // For example, a session named Bench gives the title SensorType, a space, the
                // localized power-sensor text and then - "Bench".
                case SessionPropertyName.SessionName:
                    Text = SensorType + " " + ResourceManager.GetString("PowerSensor.Text") + " - \"" + property.Value + "\"";
                    break;
                case SessionPropertyName.InputOffset:
                    // The offset field is updated at once, and the meters are rescaled because
                    // most power maxima include the offset.
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.InputOffset, property.Value + " dB");
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.MatchOffset:
                    // Only the display field changes. The match offset affects neither scales nor
                    // the configuration sent.
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.MatchOffset, property.Value + " dB");
                    break;
                case SessionPropertyName.Range:
                    // Any value other than Auto is treated as Full, both for the menu check and
                    // for auto-scaling.
                    if (property.Value.Equals(MeterRange.Auto.ToString()))
                    {
                        FormUtilities.MutexCheckMenuItem(rangeAutoToolStripMenuItem, rangeToolStripMenuItem);
                    }
                    else
                    {
                        FormUtilities.MutexCheckMenuItem(rangeFullToolStripMenuItem, rangeToolStripMenuItem);
                    }
                    // The raw stored value, such as Auto or Full, is written into the digital
                    // panel's Range field.
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.Range, property.Value);
                    _digitalDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    _analogDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    _chartDisplayPanel.AutoScale = property.Value.Equals(MeterRange.Auto.ToString());
                    UpdateMeasurementScales();
                    break;
                case SessionPropertyName.DutyCycle:
                    // Auto is shown as "0 %", the same rule the duty-cycle dialog uses.
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.DutyCycle, (property.Value.Equals(DutyCycle.Auto.ToString()) ? "0" : property.Value) + " %");
                    dutyCycleAutoToolStripMenuItem.Checked = property.Value.Equals(DutyCycle.Auto.ToString());
                    break;
                case SessionPropertyName.Filter:
                    // The stored value is parsed back to the Filter enum by EnumUtils.Parse.
                    Filter filter = (Filter)EnumUtils.Parse(typeof(Filter), property.Value);
                    switch (filter)
                    {
                        case Filter.Full:
                            FormUtilities.MutexCheckMenuItem(filterFullToolStripMenuItem, filterToolStripMenuItem);
                            break;
                        case Filter.FourHundredKHz:
                            FormUtilities.MutexCheckMenuItem(filter400KHzToolStripMenuItem, filterToolStripMenuItem);
                            break;
                        case Filter.FourPointFiveKHz:
                            FormUtilities.MutexCheckMenuItem(filter4Point5KHzToolStripMenuItem, filterToolStripMenuItem);
                            break;
                    }
                    // The stored text, such as "400 kHz", is shown as it is in the digital panel.
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.Filter, property.Value);
                    break;
                case SessionPropertyName.CCDFLimit:
                    _digitalDisplayPanel.UpdateDetail(SessionPropertyName.CCDFLimit, property.Value + " W");
                    // Replaces the text set by the CCDF dialog with the stored value followed by "
                    // W".
                    currentCCDFLimitToolStripMenuItem.Text = ResourceManager.GetString("CurrentLimit.Text") + property.Value + " W";
                    break;
                case SessionPropertyName.SmoothingEnabled:
                    // bool.Parse accepts the lowercase "true" and "false" that the handlers store.
                    // Other text throws FormatException.
                    _calculator.SmoothingEnabled = bool.Parse(property.Value);
                    smoothingEnabledToolStripMenuItem.Checked = bool.Parse(property.Value);
                    break;
                case SessionPropertyName.SmoothingSampleCount:
                    // int.Parse throws on a fractional string, so the sample count must be stored
                    // as a whole number, as specifyNumberOfReadingsToolStripMenuItem_Click does.
                    _calculator.SmoothingSampleCount = int.Parse(property.Value);
                    break;
                case SessionPropertyName.RelativeReferenceEnabled:
                    _calculator.RelativeReferenceEnabled = bool.Parse(property.Value);
                    relativeReferenceEnabledToolStripMenuItem.Checked = bool.Parse(property.Value);
                    break;
                case SessionPropertyName.RelativeReference:
                    // double.Parse reads the stored watts text with the current culture, the same
                    // culture ToString used when it was stored.
                    _calculator.RelativeReference = double.Parse(property.Value);
                    break;
                case SessionPropertyName.LoggingEnabled:
                    // If the log folder does not exist, the preferences dialog opens before
                    // logging is switched on.
                    if (!System.IO.Directory.Exists(SessionLogger.LogDirectory))
                    {
                        //No Log directory is found, prompt the user to select a Log directory.
                        frmPreferences preferencesDialog = new frmPreferences();
                        preferencesDialog.ShowDialog(this);
                    }
                    // The check is set from the stored value, which matters when the change comes
                    // from a dialog rather than from the menu item itself.
                    enableDataLoggingToolStripMenuItem.Checked = bool.Parse(property.Value);
                    if (bool.Parse(property.Value))
                    {
                        lblLoggingStatus.Text = ResourceManager.GetString("LoggingOn.Text");
                        // A new SessionLogger is created each time logging is switched on.
                        _sessionLogger = SessionLogger.Create(_sensor, _sessionConfig);
                    }
                    else
                    {
                        lblLoggingStatus.Text = ResourceManager.GetString("LoggingOff.Text");
                    }
                    // The colour follows the same stored value as the label text: blue for on,
                    // black for off.
                    lblLoggingStatus.ForeColor = bool.Parse(property.Value) ? Color.Blue : Color.Black;
                    break;
                case SessionPropertyName.Measurement:
                    // Clicking the menu item runs the full type change, including sending the
                    // configuration. The events guard in UpdateMeasurementDisplay stops it from
                    // firing this case again.
                    Measurement measurement = (Measurement)EnumUtils.Parse(typeof(Measurement), property.Value);
                    switch (measurement)
                    {
                        case Measurement.ForwardAverage:
                            forwardAverageToolStripMenuItem.PerformClick(); 
                            break;
                        case Measurement.ReflectedAverage:
                            reflectedAverageToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.Match:
                            matchToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.Peak:
                            forwardPeakToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.Burst:
                            forwardBurstToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.Crest:
                            crestFactorToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.CCDF:
                            CCDFToolStripMenuItem.PerformClick();
                            break;
                    }
                    break;
                case SessionPropertyName.MatchMeasurement:
                    // Each match unit is routed to its menu click. The guard in UpdateMatchDisplay
                    // stops that click from raising this branch again.
                    Measurement matchMeasurement = (Measurement)EnumUtils.Parse(typeof(Measurement), property.Value);
                    switch (matchMeasurement)
                    {
                        case Measurement.VSWR:
                            VSWRToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.ReturnLoss:
                            returnLossDecibelToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.Rho:
                            rhoToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.ReflectedPercentage:
                            reflectedToolStripMenuItem.PerformClick();
                            break;
                        case Measurement.MatchEfficiency:
                            efficiencyToolStripMenuItem.PerformClick();
                            break;
                    }
                    break;
                case SessionPropertyName.Units:
                    // Any value other than Watts selects dBm.
                    if (property.Value.Equals(MeasurementUnits.Watts.ToString()))
                    {
                        wattsToolStripMenuItem.PerformClick();
                    }
                    else
                    {
                        dBmToolStripMenuItem.PerformClick();
                    }
                    break;
            }
        }

        protected override void SensorLimitChangedHandler(SensorLimit limit)
        {
            // The base handler runs first, then each panel receives the changed limit.
            base.SensorLimitChangedHandler(limit);

            // Every panel receives the changed limit, whichever one is visible.
            _digitalDisplayPanel.UpdateLimit(limit);
            _analogDisplayPanel.UpdateLimit(limit);
            _chartDisplayPanel.UpdateLimit(limit);
        }

        protected override void Dispose(bool disposing)
        {
            // Only components owned by the designer container are disposed here. The base handles
            // the rest.
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: creates every control, wires each button and picture box to the same
        /// handler as its menu item, and sets the initial checks for Watts, VSWR, Forward Average,
        /// Digital, Full filter, Auto duty cycle, Auto range, Hold and both show/hide items.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPowerSensor5012));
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
            this.pnlTypeButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnCCDF = new System.Windows.Forms.Button();
            this.btnCrestFactor = new System.Windows.Forms.Button();
            this.btnForwardBurst = new System.Windows.Forms.Button();
            this.btnForwardPeak = new System.Windows.Forms.Button();
            this.btnMatch = new System.Windows.Forms.Button();
            this.btnReflectedAverage = new System.Windows.Forms.Button();
            this.btnForwardAverage = new System.Windows.Forms.Button();
            this.pnlConfigureButtonGroup = new System.Windows.Forms.TableLayoutPanel();
            this.btnCCDFLimit = new System.Windows.Forms.Button();
            this.btnMeterRange = new System.Windows.Forms.Button();
            this.btnDutyCycle = new System.Windows.Forms.Button();
            this.btnFilter = new System.Windows.Forms.Button();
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
            this.forwardBurstToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.crestFactorToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CCDFToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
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
            this.inputOffsetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchOffsetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.filterToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.filterFullToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.filter400KHzToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.filter4Point5KHzToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.dutyCycleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.dutyCycleAutoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.specifyDutyCycleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rangeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rangeAutoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rangeFullToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CCDFLimitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.currentCCDFLimitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.specifyCCDFLimitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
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
            this.pnlTypeButtonGroup.SuspendLayout();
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
            this.pnlBottom.Controls.Add(this.btnType, 0, 0);
            this.pnlBottom.Controls.Add(this.btnLogFolder, 5, 0);
            this.pnlBottom.Name = "pnlBottom";
            // 
            // btnFile
            // 
            resources.ApplyResources(this.btnFile, "btnFile");
            this.btnFile.Name = "btnFile";
            this.sensorToolTip.SetToolTip(this.btnFile, resources.GetString("btnFile.ToolTip"));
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
            this.sensorToolTip.SetToolTip(this.btnConfigure, resources.GetString("btnConfigure.ToolTip"));
            this.btnConfigure.UseVisualStyleBackColor = true;
            this.btnConfigure.Click += new System.EventHandler(this.btnConfigure_Click);
            // 
            // btnUnits
            // 
            resources.ApplyResources(this.btnUnits, "btnUnits");
            this.btnUnits.Name = "btnUnits";
            this.sensorToolTip.SetToolTip(this.btnUnits, resources.GetString("btnUnits.ToolTip"));
            this.btnUnits.UseVisualStyleBackColor = true;
            this.btnUnits.Click += new System.EventHandler(this.btnUnits_Click);
            // 
            // btnType
            // 
            resources.ApplyResources(this.btnType, "btnType");
            this.btnType.Name = "btnType";
            this.sensorToolTip.SetToolTip(this.btnType, resources.GetString("btnType.ToolTip"));
            this.btnType.UseVisualStyleBackColor = true;
            this.btnType.Click += new System.EventHandler(this.btnType_Click);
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
            this.pnlUnitsButtonGroup.Controls.Add(this.btnEfficiencyPercentage, 0, 7);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnRho, 0, 6);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnReturnLossDecibel, 0, 5);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnVSWR, 0, 4);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnDecibelMilliWatts, 0, 2);
            this.pnlUnitsButtonGroup.Controls.Add(this.label1, 0, 0);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnWatts, 0, 1);
            this.pnlUnitsButtonGroup.Controls.Add(this.label2, 0, 3);
            this.pnlUnitsButtonGroup.Controls.Add(this.btnReflectedPercentage, 0, 8);
            this.pnlUnitsButtonGroup.Name = "pnlUnitsButtonGroup";
            // 
            // btnEfficiencyPercentage
            // 
            resources.ApplyResources(this.btnEfficiencyPercentage, "btnEfficiencyPercentage");
            this.btnEfficiencyPercentage.Name = "btnEfficiencyPercentage";
            this.btnEfficiencyPercentage.UseVisualStyleBackColor = true;
            this.btnEfficiencyPercentage.Click += new System.EventHandler(this.efficiencyToolStripMenuItem_Click);
            // 
            // btnRho
            // 
            resources.ApplyResources(this.btnRho, "btnRho");
            this.btnRho.Name = "btnRho";
            this.btnRho.UseVisualStyleBackColor = true;
            this.btnRho.Click += new System.EventHandler(this.rhoToolStripMenuItem_Click);
            // 
            // btnReturnLossDecibel
            // 
            resources.ApplyResources(this.btnReturnLossDecibel, "btnReturnLossDecibel");
            this.btnReturnLossDecibel.Name = "btnReturnLossDecibel";
            this.btnReturnLossDecibel.UseVisualStyleBackColor = true;
            this.btnReturnLossDecibel.Click += new System.EventHandler(this.returnLossDecibelToolStripMenuItem_Click);
            // 
            // btnVSWR
            // 
            resources.ApplyResources(this.btnVSWR, "btnVSWR");
            this.btnVSWR.Name = "btnVSWR";
            this.btnVSWR.UseVisualStyleBackColor = true;
            this.btnVSWR.Click += new System.EventHandler(this.VSWRToolStripMenuItem_Click);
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
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // btnReflectedPercentage
            // 
            resources.ApplyResources(this.btnReflectedPercentage, "btnReflectedPercentage");
            this.btnReflectedPercentage.Name = "btnReflectedPercentage";
            this.btnReflectedPercentage.UseVisualStyleBackColor = true;
            this.btnReflectedPercentage.Click += new System.EventHandler(this.reflectedToolStripMenuItem_Click);
            // 
            // pnlTypeButtonGroup
            // 
            resources.ApplyResources(this.pnlTypeButtonGroup, "pnlTypeButtonGroup");
            this.pnlTypeButtonGroup.Controls.Add(this.btnCCDF, 0, 6);
            this.pnlTypeButtonGroup.Controls.Add(this.btnCrestFactor, 0, 5);
            this.pnlTypeButtonGroup.Controls.Add(this.btnForwardBurst, 0, 4);
            this.pnlTypeButtonGroup.Controls.Add(this.btnForwardPeak, 0, 3);
            this.pnlTypeButtonGroup.Controls.Add(this.btnMatch, 0, 2);
            this.pnlTypeButtonGroup.Controls.Add(this.btnReflectedAverage, 0, 1);
            this.pnlTypeButtonGroup.Controls.Add(this.btnForwardAverage, 0, 0);
            this.pnlTypeButtonGroup.Name = "pnlTypeButtonGroup";
            // 
            // btnCCDF
            // 
            resources.ApplyResources(this.btnCCDF, "btnCCDF");
            this.btnCCDF.Name = "btnCCDF";
            this.btnCCDF.UseVisualStyleBackColor = true;
            this.btnCCDF.Click += new System.EventHandler(this.CCDFToolStripMenuItem_Click);
            // 
            // btnCrestFactor
            // 
            resources.ApplyResources(this.btnCrestFactor, "btnCrestFactor");
            this.btnCrestFactor.Name = "btnCrestFactor";
            this.btnCrestFactor.UseVisualStyleBackColor = true;
            this.btnCrestFactor.Click += new System.EventHandler(this.crestFactorToolStripMenuItem_Click);
            // 
            // btnForwardBurst
            // 
            resources.ApplyResources(this.btnForwardBurst, "btnForwardBurst");
            this.btnForwardBurst.Name = "btnForwardBurst";
            this.btnForwardBurst.UseVisualStyleBackColor = true;
            this.btnForwardBurst.Click += new System.EventHandler(this.forwardBurstToolStripMenuItem_Click);
            // 
            // btnForwardPeak
            // 
            resources.ApplyResources(this.btnForwardPeak, "btnForwardPeak");
            this.btnForwardPeak.Name = "btnForwardPeak";
            this.btnForwardPeak.UseVisualStyleBackColor = true;
            this.btnForwardPeak.Click += new System.EventHandler(this.forwardPeakToolStripMenuItem_Click);
            // 
            // btnMatch
            // 
            resources.ApplyResources(this.btnMatch, "btnMatch");
            this.btnMatch.Name = "btnMatch";
            this.btnMatch.UseVisualStyleBackColor = true;
            this.btnMatch.Click += new System.EventHandler(this.matchToolStripMenuItem_Click);
            // 
            // btnReflectedAverage
            // 
            resources.ApplyResources(this.btnReflectedAverage, "btnReflectedAverage");
            this.btnReflectedAverage.Name = "btnReflectedAverage";
            this.btnReflectedAverage.UseVisualStyleBackColor = true;
            this.btnReflectedAverage.Click += new System.EventHandler(this.reflectedAverageToolStripMenuItem_Click);
            // 
            // btnForwardAverage
            // 
            resources.ApplyResources(this.btnForwardAverage, "btnForwardAverage");
            this.btnForwardAverage.Name = "btnForwardAverage";
            this.btnForwardAverage.UseVisualStyleBackColor = true;
            this.btnForwardAverage.Click += new System.EventHandler(this.forwardAverageToolStripMenuItem_Click);
            // 
            // pnlConfigureButtonGroup
            // 
            resources.ApplyResources(this.pnlConfigureButtonGroup, "pnlConfigureButtonGroup");
            this.pnlConfigureButtonGroup.Controls.Add(this.btnCCDFLimit, 0, 5);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnMeterRange, 0, 4);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnDutyCycle, 0, 3);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnFilter, 0, 2);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnMatchOffset, 0, 1);
            this.pnlConfigureButtonGroup.Controls.Add(this.btnInputOffset, 0, 0);
            this.pnlConfigureButtonGroup.Name = "pnlConfigureButtonGroup";
            // 
            // btnCCDFLimit
            // 
            resources.ApplyResources(this.btnCCDFLimit, "btnCCDFLimit");
            this.btnCCDFLimit.Name = "btnCCDFLimit";
            this.btnCCDFLimit.UseVisualStyleBackColor = true;
            this.btnCCDFLimit.Click += new System.EventHandler(this.btnCCDFLimit_Click);
            // 
            // btnMeterRange
            // 
            resources.ApplyResources(this.btnMeterRange, "btnMeterRange");
            this.btnMeterRange.Name = "btnMeterRange";
            this.btnMeterRange.UseVisualStyleBackColor = true;
            this.btnMeterRange.Click += new System.EventHandler(this.btnMeterRange_Click);
            // 
            // btnDutyCycle
            // 
            resources.ApplyResources(this.btnDutyCycle, "btnDutyCycle");
            this.btnDutyCycle.Name = "btnDutyCycle";
            this.btnDutyCycle.UseVisualStyleBackColor = true;
            this.btnDutyCycle.Click += new System.EventHandler(this.btnDutyCycle_Click);
            // 
            // btnFilter
            // 
            resources.ApplyResources(this.btnFilter, "btnFilter");
            this.btnFilter.Name = "btnFilter";
            this.btnFilter.UseVisualStyleBackColor = true;
            this.btnFilter.Click += new System.EventHandler(this.btnFilter_Click);
            // 
            // btnMatchOffset
            // 
            resources.ApplyResources(this.btnMatchOffset, "btnMatchOffset");
            this.btnMatchOffset.Name = "btnMatchOffset";
            this.btnMatchOffset.UseVisualStyleBackColor = true;
            this.btnMatchOffset.Click += new System.EventHandler(this.matchOffsetToolStripMenuItem_Click);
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
            // typeToolStripMenuItem
            // 
            this.typeToolStripMenuItem.CheckOnClick = true;
            this.typeToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.forwardAverageToolStripMenuItem,
            this.reflectedAverageToolStripMenuItem,
            this.matchToolStripMenuItem,
            this.forwardPeakToolStripMenuItem,
            this.forwardBurstToolStripMenuItem,
            this.crestFactorToolStripMenuItem,
            this.CCDFToolStripMenuItem});
            this.typeToolStripMenuItem.Name = "typeToolStripMenuItem";
            resources.ApplyResources(this.typeToolStripMenuItem, "typeToolStripMenuItem");
            // 
            // forwardAverageToolStripMenuItem
            // 
            this.forwardAverageToolStripMenuItem.Checked = true;
            this.forwardAverageToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.forwardAverageToolStripMenuItem.Name = "forwardAverageToolStripMenuItem";
            resources.ApplyResources(this.forwardAverageToolStripMenuItem, "forwardAverageToolStripMenuItem");
            this.forwardAverageToolStripMenuItem.Click += new System.EventHandler(this.forwardAverageToolStripMenuItem_Click);
            // 
            // reflectedAverageToolStripMenuItem
            // 
            this.reflectedAverageToolStripMenuItem.Name = "reflectedAverageToolStripMenuItem";
            resources.ApplyResources(this.reflectedAverageToolStripMenuItem, "reflectedAverageToolStripMenuItem");
            this.reflectedAverageToolStripMenuItem.Click += new System.EventHandler(this.reflectedAverageToolStripMenuItem_Click);
            // 
            // matchToolStripMenuItem
            // 
            this.matchToolStripMenuItem.Name = "matchToolStripMenuItem";
            resources.ApplyResources(this.matchToolStripMenuItem, "matchToolStripMenuItem");
            this.matchToolStripMenuItem.Click += new System.EventHandler(this.matchToolStripMenuItem_Click);
            // 
            // forwardPeakToolStripMenuItem
            // 
            this.forwardPeakToolStripMenuItem.Name = "forwardPeakToolStripMenuItem";
            resources.ApplyResources(this.forwardPeakToolStripMenuItem, "forwardPeakToolStripMenuItem");
            this.forwardPeakToolStripMenuItem.Click += new System.EventHandler(this.forwardPeakToolStripMenuItem_Click);
            // 
            // forwardBurstToolStripMenuItem
            // 
            this.forwardBurstToolStripMenuItem.Name = "forwardBurstToolStripMenuItem";
            resources.ApplyResources(this.forwardBurstToolStripMenuItem, "forwardBurstToolStripMenuItem");
            this.forwardBurstToolStripMenuItem.Click += new System.EventHandler(this.forwardBurstToolStripMenuItem_Click);
            // 
            // crestFactorToolStripMenuItem
            // 
            this.crestFactorToolStripMenuItem.Name = "crestFactorToolStripMenuItem";
            resources.ApplyResources(this.crestFactorToolStripMenuItem, "crestFactorToolStripMenuItem");
            this.crestFactorToolStripMenuItem.Click += new System.EventHandler(this.crestFactorToolStripMenuItem_Click);
            // 
            // CCDFToolStripMenuItem
            // 
            this.CCDFToolStripMenuItem.Name = "CCDFToolStripMenuItem";
            resources.ApplyResources(this.CCDFToolStripMenuItem, "CCDFToolStripMenuItem");
            this.CCDFToolStripMenuItem.Click += new System.EventHandler(this.CCDFToolStripMenuItem_Click);
            // 
            // unitsToolStripMenuItem
            // 
            this.unitsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.powerUnitsToolStripMenuItem,
            this.matchUnitsToolStripMenuItem});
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
            // matchUnitsToolStripMenuItem
            // 
            this.matchUnitsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.VSWRToolStripMenuItem,
            this.returnLossDecibelToolStripMenuItem,
            this.rhoToolStripMenuItem,
            this.efficiencyToolStripMenuItem,
            this.reflectedToolStripMenuItem});
            this.matchUnitsToolStripMenuItem.Name = "matchUnitsToolStripMenuItem";
            resources.ApplyResources(this.matchUnitsToolStripMenuItem, "matchUnitsToolStripMenuItem");
            // 
            // VSWRToolStripMenuItem
            // 
            this.VSWRToolStripMenuItem.Checked = true;
            this.VSWRToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.VSWRToolStripMenuItem.Name = "VSWRToolStripMenuItem";
            resources.ApplyResources(this.VSWRToolStripMenuItem, "VSWRToolStripMenuItem");
            this.VSWRToolStripMenuItem.Click += new System.EventHandler(this.VSWRToolStripMenuItem_Click);
            // 
            // returnLossDecibelToolStripMenuItem
            // 
            this.returnLossDecibelToolStripMenuItem.Name = "returnLossDecibelToolStripMenuItem";
            resources.ApplyResources(this.returnLossDecibelToolStripMenuItem, "returnLossDecibelToolStripMenuItem");
            this.returnLossDecibelToolStripMenuItem.Click += new System.EventHandler(this.returnLossDecibelToolStripMenuItem_Click);
            // 
            // rhoToolStripMenuItem
            // 
            this.rhoToolStripMenuItem.Name = "rhoToolStripMenuItem";
            resources.ApplyResources(this.rhoToolStripMenuItem, "rhoToolStripMenuItem");
            this.rhoToolStripMenuItem.Click += new System.EventHandler(this.rhoToolStripMenuItem_Click);
            // 
            // efficiencyToolStripMenuItem
            // 
            this.efficiencyToolStripMenuItem.Name = "efficiencyToolStripMenuItem";
            resources.ApplyResources(this.efficiencyToolStripMenuItem, "efficiencyToolStripMenuItem");
            this.efficiencyToolStripMenuItem.Click += new System.EventHandler(this.efficiencyToolStripMenuItem_Click);
            // 
            // reflectedToolStripMenuItem
            // 
            this.reflectedToolStripMenuItem.Name = "reflectedToolStripMenuItem";
            resources.ApplyResources(this.reflectedToolStripMenuItem, "reflectedToolStripMenuItem");
            this.reflectedToolStripMenuItem.Click += new System.EventHandler(this.reflectedToolStripMenuItem_Click);
            // 
            // configureToolStripMenuItem
            // 
            this.configureToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.inputOffsetToolStripMenuItem,
            this.matchOffsetToolStripMenuItem,
            this.filterToolStripMenuItem,
            this.dutyCycleToolStripMenuItem,
            this.rangeToolStripMenuItem,
            this.CCDFLimitToolStripMenuItem});
            this.configureToolStripMenuItem.Name = "configureToolStripMenuItem";
            resources.ApplyResources(this.configureToolStripMenuItem, "configureToolStripMenuItem");
            // 
            // inputOffsetToolStripMenuItem
            // 
            this.inputOffsetToolStripMenuItem.Name = "inputOffsetToolStripMenuItem";
            resources.ApplyResources(this.inputOffsetToolStripMenuItem, "inputOffsetToolStripMenuItem");
            this.inputOffsetToolStripMenuItem.Click += new System.EventHandler(this.inputOffsetToolStripMenuItem_Click);
            // 
            // matchOffsetToolStripMenuItem
            // 
            this.matchOffsetToolStripMenuItem.Name = "matchOffsetToolStripMenuItem";
            resources.ApplyResources(this.matchOffsetToolStripMenuItem, "matchOffsetToolStripMenuItem");
            this.matchOffsetToolStripMenuItem.Click += new System.EventHandler(this.matchOffsetToolStripMenuItem_Click);
            // 
            // filterToolStripMenuItem
            // 
            this.filterToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.filterFullToolStripMenuItem,
            this.filter400KHzToolStripMenuItem,
            this.filter4Point5KHzToolStripMenuItem});
            this.filterToolStripMenuItem.Name = "filterToolStripMenuItem";
            resources.ApplyResources(this.filterToolStripMenuItem, "filterToolStripMenuItem");
            // 
            // filterFullToolStripMenuItem
            // 
            this.filterFullToolStripMenuItem.Checked = true;
            this.filterFullToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.filterFullToolStripMenuItem.Name = "filterFullToolStripMenuItem";
            resources.ApplyResources(this.filterFullToolStripMenuItem, "filterFullToolStripMenuItem");
            this.filterFullToolStripMenuItem.Click += new System.EventHandler(this.filterFullToolStripMenuItem_Click);
            // 
            // filter400KHzToolStripMenuItem
            // 
            this.filter400KHzToolStripMenuItem.Name = "filter400KHzToolStripMenuItem";
            resources.ApplyResources(this.filter400KHzToolStripMenuItem, "filter400KHzToolStripMenuItem");
            this.filter400KHzToolStripMenuItem.Click += new System.EventHandler(this.filter400KHzToolStripMenuItem_Click);
            // 
            // filter4Point5KHzToolStripMenuItem
            // 
            this.filter4Point5KHzToolStripMenuItem.Name = "filter4Point5KHzToolStripMenuItem";
            resources.ApplyResources(this.filter4Point5KHzToolStripMenuItem, "filter4Point5KHzToolStripMenuItem");
            this.filter4Point5KHzToolStripMenuItem.Click += new System.EventHandler(this.filter4Point5KHzToolStripMenuItem_Click);
            // 
            // dutyCycleToolStripMenuItem
            // 
            this.dutyCycleToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.dutyCycleAutoToolStripMenuItem,
            this.specifyDutyCycleToolStripMenuItem});
            this.dutyCycleToolStripMenuItem.Name = "dutyCycleToolStripMenuItem";
            resources.ApplyResources(this.dutyCycleToolStripMenuItem, "dutyCycleToolStripMenuItem");
            // 
            // dutyCycleAutoToolStripMenuItem
            // 
            this.dutyCycleAutoToolStripMenuItem.Checked = true;
            this.dutyCycleAutoToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.dutyCycleAutoToolStripMenuItem.Name = "dutyCycleAutoToolStripMenuItem";
            resources.ApplyResources(this.dutyCycleAutoToolStripMenuItem, "dutyCycleAutoToolStripMenuItem");
            this.dutyCycleAutoToolStripMenuItem.Click += new System.EventHandler(this.dutyCycleAutoToolStripMenuItem_Click);
            // 
            // specifyDutyCycleToolStripMenuItem
            // 
            this.specifyDutyCycleToolStripMenuItem.Name = "specifyDutyCycleToolStripMenuItem";
            resources.ApplyResources(this.specifyDutyCycleToolStripMenuItem, "specifyDutyCycleToolStripMenuItem");
            this.specifyDutyCycleToolStripMenuItem.Click += new System.EventHandler(this.specifyDutyCycleToolStripMenuItem_Click);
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
            // CCDFLimitToolStripMenuItem
            // 
            this.CCDFLimitToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.currentCCDFLimitToolStripMenuItem,
            this.specifyCCDFLimitToolStripMenuItem});
            this.CCDFLimitToolStripMenuItem.Name = "CCDFLimitToolStripMenuItem";
            resources.ApplyResources(this.CCDFLimitToolStripMenuItem, "CCDFLimitToolStripMenuItem");
            // 
            // currentCCDFLimitToolStripMenuItem
            // 
            resources.ApplyResources(this.currentCCDFLimitToolStripMenuItem, "currentCCDFLimitToolStripMenuItem");
            this.currentCCDFLimitToolStripMenuItem.Name = "currentCCDFLimitToolStripMenuItem";
            // 
            // specifyCCDFLimitToolStripMenuItem
            // 
            this.specifyCCDFLimitToolStripMenuItem.Name = "specifyCCDFLimitToolStripMenuItem";
            resources.ApplyResources(this.specifyCCDFLimitToolStripMenuItem, "specifyCCDFLimitToolStripMenuItem");
            this.specifyCCDFLimitToolStripMenuItem.Click += new System.EventHandler(this.specifyCCDFLimitToolStripMenuItem_Click);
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
            this.typeToolStripMenuItem,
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
            this.btnZero.Click += new System.EventHandler(this.zeroToolStripMenuItem_Click);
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
            // frmPowerSensor5012
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlDisplayStyle);
            this.Controls.Add(this.sensorStatusStrip);
            this.Controls.Add(this._digitalDisplayPanel);
            this.Controls.Add(this._analogDisplayPanel);
            this.Controls.Add(this.sensorMenuStrip);
            this.Controls.Add(this.pnlBottom);
            this.Controls.Add(this.pnlTop);
            this.Controls.Add(this._chartDisplayPanel);
            this.Controls.Add(this.pnlAmplitudeButtonGroup);
            this.Controls.Add(this.pnlConfigureButtonGroup);
            this.Controls.Add(this.pnlUnitsButtonGroup);
            this.Controls.Add(this.pnlTypeButtonGroup);
            this.Controls.Add(this.pnlFileButtonGroup);
            this.Name = "frmPowerSensor5012";
            this.Load += new System.EventHandler(this.frmPowerSensor5012_Load);
            this.Shown += new System.EventHandler(this.frmPowerSensor5012_Shown);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmPowerSensor5012_FormClosing);
            this.pnlBottom.ResumeLayout(false);
            this.pnlUnitsButtonGroup.ResumeLayout(false);
            this.pnlUnitsButtonGroup.PerformLayout();
            this.pnlTypeButtonGroup.ResumeLayout(false);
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
    }
}

/*
 * Base window for one power-sensor session, built either from a live sensor or from a saved log.
 * The live constructor creates a configuration and logger, subscribes to sensor and configuration
 * events, and sets the data timer to the sensor's polling interval. On each DataTimer tick a
 * queued record passes through the calculator, the logger, the warning hook and the display hooks.
 * Sensor events are marshalled onto the UI thread before reaching the virtual hooks, which are
 * empty here. _calculator is not assigned in this class, yet both the data tick and the
 * SessionConfiguration setter dereference it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Globalization;
using System.Windows.Forms;

namespace DALVETO.UI.Forms
{
    public partial class frmPowerSensor : Form, DALVETO.Sensor.Session.ISensorSession
    {
        /// <summary>
        /// Display range bounds for the match readouts: VSWR 1.0–99.9, return loss −50 to 0 dB, rho
        /// 0–1, and efficiency and reflected power 0–100 %.
        /// </summary>
        protected const double MATCH_VSWR_METER_SCALE_MIN = 1.0;
        protected const double MATCH_VSWR_METER_SCALE_MAX = 99.9;
        protected const double MATCH_RETURN_LOSS_DB_SCALE_MIN = -50.0;
        protected const double MATCH_RETURN_LOSS_DB_SCALE_MAX = 0.0;
        protected const double MATCH_RHO_SCALE_MIN = 0.0;
        protected const double MATCH_RHO_SCALE_MAX = 1.0;
        protected const double MATCH_EFFICIENCY_PERCENTAGE_SCALE_MIN = 0.0;
        protected const double MATCH_EFFICIENCY_PERCENTAGE_SCALE_MAX = 100.0;
        protected const double MATCH_REFLECTED_PERCENTAGE_SCALE_MIN = 0.0;
        protected const double MATCH_REFLECTED_PERCENTAGE_SCALE_MAX = 100.0;

        /// <summary>
        /// Set only by the log constructor, while _sensor is set only by the sensor constructor.
        /// Either parameterized constructor leaves exactly one of the two non-null.
        /// </summary>
        protected Sensor.Session.SensorLog _sensorLog;
        private Sensor.PowerSensor _sensor;
        protected Sensor.Session.SessionConfiguration _sessionConfig;
        protected Sensor.Session.SessionLogger _sessionLogger;
        protected Sensor.Math.PowerSensorCalculator _calculator;
        protected Sensor.SensorRecord _currentSensorData;
        /// <summary>
        /// Set false at construction and read only through SessionReady. _sessionConfigApplied
        /// becomes true in the log constructor or whenever SessionConfiguration is assigned.
        /// </summary>
        protected bool _sessionReady;
        protected bool _sessionConfigApplied;

        // for sensor warning handling
        protected bool _tempChangedFlagHandled;
        protected bool _lowVoltageFlagHandled;
        protected bool _voltageErrorFlagHandled;

        /// <summary>
        /// Replays a saved session, taking its settings from the first stored configuration, so
        /// Configuration must hold at least one entry. The designer starts ClockTimer enabled; it
        /// is switched off here so HandleClockTimerTick never runs for a log.
        /// </summary>
        public frmPowerSensor(Sensor.Session.SensorLog log)
            : this()
        {
            _sensorLog = log;
            _sessionConfig = log.LogData.Configuration[0];
            _sessionConfigApplied = true;
            ClockTimer.Enabled = false;
        }

        /// <summary>
        /// Live session: a fresh configuration for the sensor type and a logger bound to the sensor
        /// and that configuration. The configuration is not marked applied until
        /// SessionConfiguration is assigned.
        /// </summary>
        public frmPowerSensor(Sensor.PowerSensor sensor)
            : this()
        {
            _sensor = sensor;
            _sessionConfig = new Sensor.Session.SessionConfiguration(_sensor.SensorType);
            _sessionLogger = Sensor.Session.SessionLogger.Create(_sensor, _sessionConfig);

            _sessionConfig.SessionPropertyChanged += new Sensor.Session.SessionConfiguration.SessionPropertyChangedEventHandler(SessionPropertyChangedHandler);
            _sessionConfig.SensorLimitChanged += new Sensor.Session.SessionConfiguration.SensorLimitChangedEventHandler(SensorLimitChangedHandler);
            _sensor.ConnectionStatusChanged += new Sensor.PowerSensor.ConnectionStatusChangedEventHandler(ConnectionStatusChangedHandler);
            _sensor.ZeroCalibrationComplete += new Sensor.PowerSensor.ZeroCalibrationCompleteEventHandler(ZeroCalibrationCompleteHandler);

            // Replaces the designer's 1000 ms interval with the sensor's own rate. The timer is
            // not started here.
            DataTimer.Interval = _sensor.PollingInterval;
        }

        /// <summary>
        /// Both parameterized constructors chain here, so the timers exist before they touch
        /// ClockTimer or DataTimer.
        /// </summary>
        public frmPowerSensor()
        {
            InitializeComponent();
            _sessionReady = false;
            _sessionConfigApplied = false;

            // sensor warning handling
            _tempChangedFlagHandled = false;
            _lowVoltageFlagHandled = false;
            _voltageErrorFlagHandled = false;
        }

        /// <summary>
        /// A live sensor's model wins. For a log, an empty stored model falls back to the sensor
        /// type. With neither source present the result is null.
        /// </summary>
        protected string SensorModel
        {
            get
            {
                if (_sensor != null)
                {
                    return _sensor.Model;
                }
                else if (_sensorLog != null)
                {
                    return (_sensorLog.Model.Length > 0) ? _sensorLog.Model : _sensorLog.SensorType;
                }
                return null;
            }
        }

        protected string SensorType
        {
            get
            {
                if (_sensor != null)
                {
                    return _sensor.SensorType;
                }
                else if (_sensorLog != null)
                {
                    return _sensorLog.SensorType;
                }
                return null;
            }
        }

        /// <summary>
        /// Reads the latest record under a lock on the form itself.
        /// </summary>
        protected Sensor.SensorRecord CurrentSensorData
        {
            get
            {
                Sensor.SensorRecord result;
                lock (this)
                {
                    result = _currentSensorData;
                }
                return result;
            }
        }

        public bool SessionReady
        {
            get
            {
                return _sessionReady;
            }
        }

        /// <summary>
        /// A WinForms timer, so this runs on the UI thread. Steps run in order: remember the
        /// record, calculate, log, check warnings, redraw.
        /// </summary>
        private void DataTimer_Tick(object sender, EventArgs e)
        {
            // grab last reading
            Sensor.SensorRecord record = _sensor.DataQueue.Dequeue();

            // A null from the queue means no reading to process, so displays stay unchanged.
            if (record == null)
            {
                return;
            }

            _currentSensorData = record;
            Dictionary<Sensor.Measurement, Sensor.Math.ValueUnitsPair> data = _calculator.Calculate(record);

            // log the calculated result if logging is enabled
            _sessionLogger.Log(record, data);

            // process sensor input for alarm
            ProcessSensorWarnings();
            
            UpdateDisplays();


            data.Clear();
            data = null;
        }

        /// <summary>
        /// Layout is not recalculated for the minimized size; it runs again on the next resize that
        /// restores the window.
        /// </summary>
        private void frmPowerSensor_Resize(object sender, EventArgs e)
        {
            if (WindowState != FormWindowState.Minimized)
            {
                UpdateLayouts();
            }
        }

        private void ClockTimer_Tick(object sender, EventArgs e)
        {
            HandleClockTimerTick();
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // The title is the model plus localized "PowerSensor.Text". OnShown may then extend it
            // or rebuild it.
            Text = SensorModel + " " + ResourceManager.GetString("PowerSensor.Text");
        }

        /// <summary>
        /// A log title gets the Log or Snapshot label and the file name without its directory. A
        /// named live session is retitled as model, text and the quoted session name, e.g. M … -
        /// "Bench".
        /// </summary>
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);

            // Work around Designer bugs where it does its own OnShown call
            if (DesignMode)
                return;

            if (_sensorLog != null)
            {
                Text += " " + (_sensorLog.LogType == Sensor.Session.SessionLogType.Log ? ResourceManager.GetString("Log.Text") : ResourceManager.GetString("Snapshot.Text"));
                Text += " - " + Path.GetFileName(_sensorLog.Filename);
            }
            else if (_sessionConfig != null && _sessionConfig.SessionName != null)
            {
                Text = SensorModel + " " + ResourceManager.GetString("PowerSensor.Text") + " - \"" + _sessionConfig.SessionName + "\"";
            }
        }

        /// <summary>
        /// Sensor events can arrive on a non-UI thread. Invoke runs the UI-safe handler
        /// synchronously on the form's thread, and the disposal check avoids invoking on a disposed
        /// form.
        /// </summary>
        private void ConnectionStatusChangedHandler(Sensor.PowerSensor sensor, Sensor.PowerSensor.ConnectionStatus status)
        {
            // These events may continue long after a form has closed
            if (this.Disposing || this.IsDisposed)
                return;

            this.Invoke(new Sensor.PowerSensor.ConnectionStatusChangedEventHandler(ConnectionStatusChangedUISafeHandler), sensor, status);
        }

        private void ConnectionStatusChangedUISafeHandler(Sensor.PowerSensor sensor, Sensor.PowerSensor.ConnectionStatus status)
        {
            OnConnectionStatusChanged(status);
        }

        private void ZeroCalibrationCompleteHandler(Sensor.PowerSensor sensor, Sensor.PowerSensor.ZeroCalibrationStatus status)
        {
            // These events may continue long after a form has closed
            if (this.Disposing || this.IsDisposed)
                return;

            this.Invoke(new Sensor.PowerSensor.ZeroCalibrationCompleteEventHandler(ZeroCalibrationCompleteUISafeHandler), sensor, status);
        }

        private void ZeroCalibrationCompleteUISafeHandler(Sensor.PowerSensor sensor, Sensor.PowerSensor.ZeroCalibrationStatus status)
        {
            OnZeroCalibrationComplete(status);
        }

        /// <summary>
        /// Null or empty input returns 0. Input the current culture rejects gets a second try with
        /// Constants.MATH_CULTURE and NumberStyles.Any. A whitespace-only string trims to empty,
        /// fails both parses and throws ArgumentException.
        /// </summary>
        protected double ParseConfigInput(string numberString)
        {
            double result = 0;

            if (!string.IsNullOrEmpty(numberString))
            {
                if (!double.TryParse(numberString.Trim(), NumberStyles.Float, CultureInfo.CurrentCulture, out result) &&
                    !double.TryParse(numberString.Trim(), NumberStyles.Any, Constants.MATH_CULTURE, out result))
                {
                    throw new ArgumentException("Invalid input format");
                }
            }

            return result;
        }

        protected string FormatSensorStatusString()
        {
            return FormatSensorStatusString("");
        }

        /// <summary>
        /// Needs a live sensor, and statusMessage must be non-null. An empty message yields only
        /// the connected or disconnected text; otherwise " - " and the message are appended.
        /// </summary>
        protected string FormatSensorStatusString(string statusMessage)
        {
            string result = (_sensor.IsConnected() ?
                ResourceManager.GetString("SensorConnected.Text") : ResourceManager.GetString("SensorDisconnected.Text"));

            if (statusMessage.Length > 0)
            {
                result += " - " + statusMessage;
            }

            return result;
        }

        /// <summary>
        /// Replays a log through the calculator. Data[i] is paired with Configuration[i], so
        /// Configuration needs at least as many entries as Data. Log types other than Log and
        /// Snapshot do nothing.
        /// </summary>
        protected void ProcessSensorLog(Sensor.Session.SensorLog logInfo)
        {
            Sensor.Session.SensorLogData logData = logInfo.LogData;

            switch (logInfo.LogType)
            {
                case Sensor.Session.SessionLogType.Log:
                    // Start out with the display configuration
                    this.SessionConfiguration = _sessionConfig;

                    for (int i = 0; i < logData.Data.Count; i++)
                    {
                        // Note that we may have to update our display configuration as we run,
                        // since each measurement may have a different setup
                        Sensor.Session.SessionConfiguration dataConfig = logData.Configuration[i];
                        // Each entry is compared with the configuration currently applied, so the
                        // setter runs only when the setup differs from the previous point.
                        if (!dataConfig.Equals(_sessionConfig))
                            this.SessionConfiguration = dataConfig;

                        // Calculate and display the next data point
                        _calculator.Calculate(logData.Data[i]);
                        UpdateChartDisplay();

                        // Give the slider controls a chance to update themselves
                        Application.DoEvents();
                    }

                    // Restore display configuration
                    this.SessionConfiguration = _sessionConfig;

                    break;

                // A snapshot holds one record shown with its stored settings, and only the digital
                // display is refreshed.
                case Sensor.Session.SessionLogType.Snapshot:
                    // Set up to display the snapshot using its stored settings
                    this.SessionConfiguration = logData.Configuration[0];

                    // Calculate and display the snapshot data
                    _calculator.Calculate(logData.Data[0]);

                    UpdateDigitalDisplay();
                    break;
            }
        }

        /// <summary>
        /// Runs the three display hooks in a fixed order: digital, analog, then chart.
        /// </summary>
        protected void UpdateDisplays()
        {
            UpdateDigitalDisplay();
            UpdateAnalogDisplay();
            UpdateChartDisplay();
        }

        protected virtual void ProcessSensorWarnings()
        {
            // implemented in derived classes
        }

        protected virtual void UpdateLayouts()
        {
            // implemented in derived classes
        }

        protected virtual void HandleClockTimerTick()
        {
            // implemented in derived classes
        }

        protected virtual void OnConnectionStatusChanged(Sensor.PowerSensor.ConnectionStatus status)
        {
            // implemented in derived classes
        }

        protected virtual void OnZeroCalibrationComplete(Sensor.PowerSensor.ZeroCalibrationStatus status)
        {
            // implemented in derived classes
        }

        /// <summary>
        /// Seeds default settings: forward average in watts, VSWR match, auto range, smoothing and
        /// relative reference off, logging off with a 500 ms sample interval. Limits come from the
        /// capabilities database when the sensor type is known; otherwise the existing limits stay.
        /// </summary>
        protected virtual void InitializeSessionConfiguration()
        {
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.Measurement, Sensor.Measurement.ForwardAverage);
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.MatchMeasurement, Sensor.Measurement.VSWR);
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.Units, Sensor.MeasurementUnits.Watts);
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.InputOffset, "0.0");
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.Range, Sensor.MeterRange.Auto);
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.SmoothingEnabled, "false");
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.SmoothingSampleCount, "10");
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.RelativeReferenceEnabled, "false");
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.RelativeReference, "120");
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.LoggingEnabled, "false");
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.LoggingSamplingInterval, "500");
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.LoggingFormat, Properties.Settings.Default.LoggingFormat);
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.LoggingTriggerMeasurement, Sensor.Measurement.ForwardAverage);
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.LoggingTriggerValue, "10 W");
            _sessionConfig.SetProperty(Sensor.SessionPropertyName.LoggingEvent, Sensor.Session.SessionLogEvent.SampleTime);
            
            Sensor.SensorCapabilities sensorInfo = Sensor.SensorDatabase.GetSensorCapabilities(SensorType);
            if (sensorInfo != null)
            {
                _sessionConfig.Limits = sensorInfo.Limits;   // limits are not saved as part of the session configuration
            }
        }
        
        protected virtual void UpdateDigitalDisplay()
        {
        }

        protected virtual void UpdateAnalogDisplay()
        {
        }

        protected virtual void UpdateChartDisplay()
        {
        }
               
        /// <summary>
        /// Subscribed in the live constructor and again by each SessionConfiguration assignment.
        /// </summary>
        protected virtual void SessionPropertyChangedHandler(Sensor.Session.SessionProperty property)
        {
        }

        protected virtual void SensorLimitChangedHandler(Sensor.Session.SensorLimit limit)
        {
        }

        #region ISensorSession Members

        /// <summary>
        /// A live session asks for confirmation, and answering No cancels the close and leaves
        /// everything running. Otherwise the data timer stops before the sensor is disposed, so no
        /// later tick reads from it, and then the logger is closed. A log window skips all of that.
        /// </summary>
        protected void OnSessionClosing(object sender, FormClosingEventArgs e)
        {
            if (_sensor != null)
            {
                if (MessageUtil.CheckShow(this, ResourceManager.GetString("SessionClosing.Text"),
                    string.Format(ResourceManager.GetString("SessionClosing.Caption"), _sensor.Model),
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                {
                    e.Cancel = true;
                    return;
                }

                if (DataTimer.Enabled)
                {
                    DataTimer.Stop();
                }

                _sensor.Dispose();
                _sessionLogger.Close();
            }

            // Detaches this form from the configuration's events before listeners receive
            // SessionClosing.
            _sessionConfig.RemoveHandlers();

            if (this.SessionClosing != null)
                this.SessionClosing(sender, e);
        }
        #endregion

        #region Properties

        /// <summary>
        /// The setter detaches handlers from the old configuration and also from the new one before
        /// subscribing. Assigning the same object again therefore leaves a single subscription. It
        /// then pushes the configuration to the calculator and to the logger if present, and raises
        /// every property event so handlers refresh. value must be non-null.
        /// </summary>
        public virtual Sensor.Session.SessionConfiguration SessionConfiguration
        {
            get
            {
                return _sessionConfig;
            }
            set
            {
                if (_sessionConfig != null)
                {
                    _sessionConfig.RemoveHandlers();
                }

                _sessionConfig = value;
                _sessionConfig.RemoveHandlers();
                _sessionConfig.SessionPropertyChanged += new Sensor.Session.SessionConfiguration.SessionPropertyChangedEventHandler(SessionPropertyChangedHandler);
                _sessionConfig.SensorLimitChanged += new Sensor.Session.SessionConfiguration.SensorLimitChangedEventHandler(SensorLimitChangedHandler);

                _calculator.SessionConfiguration = _sessionConfig;

                if (_sessionLogger != null)
                {
                    _sessionLogger.SessionConfiguration = _sessionConfig;
                }

                _sessionConfig.RaisePropertyEvents();
                _sessionConfigApplied = true;
            }
        }

        public Sensor.PowerSensor PowerSensor
        {
            get
            {
                return _sensor;
            }
        }

        public Sensor.Math.PowerSensorCalculator Calculator
        {
            get
            {
                return _calculator;
            }
        }

        #endregion

        #region ISensorSession Members

        /// <summary>
        /// Raised at the end of OnSessionClosing, only when the close was not cancelled, after
        /// cleanup has run.
        /// </summary>
        public event EventHandler SessionClosing;

        #endregion
    }
}

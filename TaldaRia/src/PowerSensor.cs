/*
 * Abstract base that holds the state shared by sensor drivers. That state covers the last error
 * code and text, the timing settings, the connection flag, a capped ResponseQueue and a reader
 * thread bound to the subclass's ReadAndQueue. It also exposes public Identification,
 * Configuration, Data and CalStatus records for callers to read. Subclasses implement the connect,
 * stream, configure and calibration operations against these fields. Static helpers report the
 * assembly version and build time.
 */
using System.Reflection;
using System.IO;
using System;
using System.Threading;
using System.IO.Ports;
using HIDLibrary;

namespace TaldaRia
{
    public abstract class PowerSensor
    {
        #region Constructors
        /// <summary>
        /// Sets the defaults subclasses inherit: a 500 ms response wait, a 100 ms poll interval and
        /// a 50-entry response queue whose MaxCount matches _maxBufferSize. _commandWaitMS is not
        /// set, so it starts at 0, below the 10..3000 range its setter accepts.
        /// </summary>
        public PowerSensor()
        {
            _lastErrorCode = 0;
            _lastErrorStr = "No errors reported";
            _responseWaitMS = 500;
            _pollIntervalMS = 100;
            _maxBufferSize = 50;
            _isConnected = false;
            _responseBuffer = new ResponseQueue();
            _responseBuffer.MaxCount = _maxBufferSize;

            Identification = new IdentificationData();
            Identification.Initialize();

            Configuration = new ConfigCommandData();
            Configuration.Initialize();

            CalStatus = CalibrationStatus.NAK;

            Data = new SensorData();
            // The thread is created on the subclass's ReadAndQueue override but not started; a
            // subclass constructor runs after this one and may replace or clear it.
            _readerThread = new Thread(ReadAndQueue);
        }
        #endregion

        #region Constants
        /// <summary>
        /// Vendor ID as hexadecimal text without a prefix, the form GetDeviceList in
        /// DummyBird_5010HID expects.
        /// </summary>
        public const string VENDOR_ID = "1422";
        #endregion

        #region BristleCone Commands
        /// <summary>
        /// Each protocol command code is a single ASCII letter cast to a byte.
        /// </summary>
        protected const byte IDENTIFY_CMD = (byte)'I';
        protected const byte CAL_STATUS_CMD = (byte)'F';
        protected const byte CONFIG_CMD = (byte)'G';
        protected const byte ZERO_CAL_CMD = (byte)'Z';
        protected const byte DATA_START_CMD = (byte)'D';
        protected const byte DATA_STOP_CMD = (byte)'U';
        protected const byte DATA_ONCE_CMD = (byte)'T';
        protected const byte CONNECT_CMD = (byte)'C';
        #endregion

        #region Internal Data
        protected string _lastErrorStr;            // Last error string
        protected int _lastErrorCode;              // Last error code
        protected int _responseWaitMS;             // Time to wait for a response
        protected int _commandWaitMS;              // Time to wait after sending a command
        protected int _pollIntervalMS;             // Time between polled responses
        protected int _maxBufferSize;              // Length of the response buffer
        protected bool _isConnected;               // Device is connected flag
        protected ResponseQueue _responseBuffer;   // Response buffer
        protected Thread _readerThread;            // Thread to read & queue responses
        #endregion

        // Information data structures
        public IdentificationData Identification;
        public ConfigCommandData Configuration;
        public SensorData Data;
        public CalibrationStatus CalStatus;

        #region Abstract Methods
        public abstract void Disconnect();
        public abstract bool StopDataStream();
        public abstract bool StartDataStream();

        public abstract bool StartZeroCalibration();
        public abstract bool GetCalibrationStatus(ref CalibrationStatus status);
        public abstract bool GetZeroCalibrationStatus(ref ZeroCalibrationStatus status);

        public abstract bool ConfigureDevice(ref byte response);

        public abstract bool FindDevice(string devicePath);
        public abstract bool FindAndIdentify(string devicePath);
        public abstract bool Interrogate();
        public abstract byte ReadDevice();
        public abstract bool ReadDataOnce();
        protected abstract void ReadAndQueue();
        #endregion

        #region Properties
        public string VendorID { get { return Identification.VendorID; } }
        public string ProductID { get { return Identification.ProductID; } }
        public string DevicePath { get { return Identification.DevicePathname; } }
        public bool IsConnected { get { return _isConnected; } }
        public string LastErrorStr { get { return _lastErrorStr; } }
        public int LastErrorCode { get { return _lastErrorCode; } }
        /// <summary>
        /// The setters ignore out-of-range values without raising an error; they are virtual so
        /// subclasses can change the limits.
        /// </summary>
        public virtual int ResponseWaitMS
        {
            get { return _responseWaitMS; }
            set { if (value >= 10 && value <= 3000) { _responseWaitMS = value; } }
        }
        public virtual int CommandWaitMS
        {
            get { return _commandWaitMS; }
            set { if (value >= 10 && value <= 3000) { _commandWaitMS = value; } }
        }
        public virtual int PollIntervalMS
        {
            get { return _pollIntervalMS; }
            set { if (value >= 1 && value <= 500) { _pollIntervalMS = value; } }
        }
        public int BufferCount { get { return _responseBuffer.Count; } }
        /// <summary>
        /// A valid value (1..500) also resets the queue's MaxCount, keeping the two in step; any
        /// other value is ignored.
        /// </summary>
        public int MaxBufferSize
        {
            get { return _maxBufferSize; }
            set { if (value >= 1 && value <= 500) { _maxBufferSize = value; _responseBuffer.MaxCount = value; } }
        }
        #endregion

        #region Utility Methods
        /// <summary>
        /// Copies the low 8 bits of each char into one byte, so ASCII text is unchanged but
        /// characters above 255 lose their high byte; "GT" gives {0x47, 0x54}.
        /// </summary>
        protected static byte[] StringToByteBuffer(string bufferString)
        {
            byte[] Buffer = new byte[bufferString.Length];
            int index = 0;

            foreach (char character in bufferString)
            {
                Buffer[index++] = (byte)character;
            }
            return (Buffer);
        }
        public static string GetVersion()
        {
            return (Assembly.GetExecutingAssembly().GetName().Version.ToString());
        }
        public static DateTime GetBuildDate()
        {
            Assembly Executing = Assembly.GetExecutingAssembly();
            Version VersionInfo = Executing.GetName().Version;
            DateTime BuildDate;

            // A Build below 730 or a Revision of 0 is treated as a hand-set version, so the
            // assembly file's last-write time is used instead.
            if (VersionInfo.Build < 730 || VersionInfo.Revision == 0)
            {
                BuildDate = System.IO.File.GetLastWriteTime(Executing.Location);
            }
            else
            {
                BuildDate = new System.DateTime(2000, 1, 1, 0, 0, 0);
                // Build counts days and Revision counts two-second steps from the fixed base, e.g.
                // Build 731 with Revision 100 adds 731 days and 200 seconds.
                BuildDate = BuildDate.AddDays(VersionInfo.Build);
                BuildDate = BuildDate.AddSeconds(VersionInfo.Revision * 2);
                // Adds one hour when the result falls inside that year's daylight-saving period
                // for the current time zone.
                if (TimeZone.IsDaylightSavingTime(BuildDate, TimeZone.CurrentTimeZone.GetDaylightChanges(BuildDate.Year)))
                {
                    BuildDate = BuildDate.AddHours(1);
                }
                // A result later than now or earlier than the base is rejected in favour of the
                // file's last-write time.
                if (BuildDate > DateTime.Now || BuildDate < new System.DateTime(2000, 1, 1, 0, 0, 0))
                {
                    BuildDate = System.IO.File.GetLastWriteTime(Executing.Location);
                }
            }
            return (BuildDate);
        }
        #endregion

        #region Public Structures
        // Identification data
        public struct IdentificationData
        {
            public string VendorID;
            public string ProductID;
            public string DevicePathname;
            public string DeviceType;
            public string DeviceID;
            public string SerialNumber;
            public string VersionID;
            public string VersionDate;

            /// <summary>
            /// Fills placeholder text so every field is non-null before a device reports real
            /// values.
            /// </summary>
            public void Initialize()
            {
                VendorID = VENDOR_ID;
                ProductID = "50XX";
                DevicePathname = "Device Not Connected";
                DeviceType = "50XXXXXX";
                DeviceID = "00";
                VersionID = "xx.yy";
                VersionDate = "mmddyyyy";
                SerialNumber = "000000000";
            }
        }

        // Configuration command data structures
        public struct ConfigCommandData
        {
            public MeasurementTypes Measurement;
            public float Offset;
            public float Filter;
            public PowerUnits Units;
            public float CCDFLimit;
            public float ForwardScale;
            public float ReflectedScale;

            /// <summary>
            /// Defaults to average measurement in watts, zero offset, filter 4500, CCDF limit 125,
            /// forward scale 50 and reflected scale 5.
            /// </summary>
            public void Initialize()
            {
                Measurement = MeasurementTypes.TYPE_AVERAGE;
                Offset = 0;
                Filter = 4500F;
                Units = PowerUnits.UNITS_W;
                CCDFLimit = 125F;
                ForwardScale = 50;
                ReflectedScale = 5;
            }
        }

        // Sensor Data
        public struct SensorData
        {
            /// <summary>
            /// The float fields hold scaled readings and the int fields hold raw A/D counts; the
            /// parser in DummyBird_5010HID fills one group, chosen by the units it is given, and
            /// leaves the other unchanged.
            /// </summary>
            public MeasurementTypes Measurement;
            public PowerUnits Units;
            public byte Flags;
            public float Burst;
            public float Temperature;
            public float ForwardPower;
            public float ReflectedPower;
            public float PeakPower;
            public float Filter;
            public float CCDF;
            public float Crest;
            public float DutyCycle;
            public float FullScalePower;
            public float PositivePeakPower;
            public float NegativePeakPower;

            public int ForwardAD;
            public int ReflectedAD;
            public int PositivePeakAD;
            public int NegativePeakAD;
            public int TemperatureAD;
        }
        #endregion
    }
}

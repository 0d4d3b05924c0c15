/*
 * Simulates a 5010-style HID power sensor on top of PowerSensor without exchanging any packets.
 * The find methods only set the inherited _isConnected flag and fill Identification from their
 * arguments or from the device path. Configure, stream and status calls succeed with fixed
 * answers, and the calibration, flash and diagnostic commands answer DEVICE_NAK and return false.
 * The packet structs and the private builders and parsers describe the command protocol as
 * little-endian layouts, written and read through BinaryWriter and BinaryReader over a caller's
 * fixed array. _isConnected is the shared state: a find call while it is set fails with error
 * 0x1043 until Disconnect clears it. GetDeviceList is static and is the only member that queries
 * real hardware.
 */
using System.Collections.Generic;
using System.IO;
using System;
using System.Text;
using HIDLibrary;

namespace TaldaRia
{
    public class DummyBird_5010HID : PowerSensor
    {
        #region Constructors
        /// <summary>
        /// Runs after the PowerSensor constructor, so Identification, Configuration, Data and the
        /// response queue already hold their defaults; this adds the device-specific command
        /// structs with placeholder values.
        /// </summary>
        public DummyBird_5010HID()
        {
            CalConstants = new CalConstantsData();

            SerialNumber = new SerialNumberData();
            SerialNumber.Initialize();

            DiagnosticsMode = new DiagnosticsModeData();
            DiagnosticsMode.Initialize();

            FlashWrite = new FlashWriteData();

            // Drops the Thread the base constructor created on ReadAndQueue, so this device has no
            // reader thread to start; ReadAndQueue is empty here anyway.
            _readerThread = null;
        }

        #endregion

        #region BC5010 Commands

        // External commands
        private const byte DIAGNOSTIC_MODE_CMD = 0x80;
        private const byte DUMP_FLASH_CMD = 0x81;
        private const byte CLEAR_CAL_CMD = 0x82;
        private const byte CALIBRATE_CMD = 0x83;
        private const byte CAL_CONSTANTS_CMD = 0x84;
        private const byte SET_SERNUM_CMD = 0x85;
        private const byte WRITE_EPROM_CMD = 0x86;

        // Internal commands
        private const byte FIRMWARE_UPGRADE_CMD = 0xF1;

        // Response codes
        private const byte SUBMIT_ERR = 0xF0;
        private const byte DEVICE_NAK = 0xFF;

        // Packet Definitions
        private const int MESSAGE_LENGTH = 65;
        /// <summary>
        /// Packets are 65 bytes with a 5-byte header, leaving DATA_PACKET_LENGTH = 60 payload
        /// bytes; the lengths below are the fixed ASCII widths of the identification fields.
        /// </summary>
        private const int HEADER_LENGTH = 5;
        private const int DATA_PACKET_LENGTH = MESSAGE_LENGTH - HEADER_LENGTH;
        private const int DEVICE_ID_LEN = 2;
        private const int SERIAL_NUMBER_LEN = 9;
        private const int VERSION_ID_LEN = 5;
        private const int VERSION_DATE_LEN = 8;

        // Standard communications errors
        private const int NO_DEVICE = 0x0100;
        private const int SEND_FAIL = 0x0200;
        private const int READ_FAIL = 0x0400;
        private const int POLL_FAIL = 0x0800;

        // Queuing errors
        private const int RESPONSE_MISMATCH = 0x0100;
        private const int MODE_MISMATCH = 0x0200;
        private const int BUFFER_EMPTY = 0x0400;
        private const int BUFFER_FULL = 0x0800;
        private const int DEVICE_CONNECTED = 0x1000;
        private const int DEVICE_REMOVED = 0x2000;

        // Quick indexes
        private const int RESPONSE_TYPE_FIELD = 1;
        private const int POWER_UNITS_FIELD = 1;

        // Calibration routines
        public enum CalRoutines
        {
            CAL_DPM_ZERO,
            CAL_DPM_FORWARD,
            CAL_DPM_REFLECTED,
            CAL_43_AVG_FORWARD,
            CAL_43_AVG_REFLECTED,
            CAL_43_POSITIVE_PEAK,
            CAL_43_NEGATIVE_PEAK
        }

        // Calculation offsets
        public enum MessageOffsets
        {
            /// <summary>
            /// These resolve to COMMAND 0, DEVICE_ID 1, MSG_LENGTH 3 (after the 2-byte device ID)
            /// and MSG_DATA 4.
            /// </summary>
            COMMAND = 0,
            DEVICE_ID = RESPONSE_TYPE_FIELD,
            MSG_LENGTH = DEVICE_ID + DEVICE_ID_LEN,
            MSG_DATA = MSG_LENGTH + 1
        }

        // Power calibration constants data structure
        public struct CalConstantsData
        {
            public MeasurementTypes Measurement;
            public uint ForwardZero;
            public uint ReflectedZero;
            public uint ForwardFull;
            public uint ReflectedFull;
            public uint PositivePeak;
            public uint NegativePeak;

            /// <summary>
            /// Skips the 5-byte header, then reads one measurement byte and six little-endian
            /// uint32 values in field order (25 bytes), so Buffer needs at least 30 bytes or
            /// BinaryReader throws EndOfStreamException.
            /// </summary>
            public void ToStructure(byte[] Buffer)
            {
                MemoryStream Stream = new MemoryStream(Buffer);
                BinaryReader Reader = new BinaryReader(Stream);

                Reader.ReadBytes(HEADER_LENGTH);
                Measurement = (MeasurementTypes)Reader.ReadByte();
                ForwardZero = Reader.ReadUInt32();
                ReflectedZero = Reader.ReadUInt32();
                ForwardFull = Reader.ReadUInt32();
                ReflectedFull = Reader.ReadUInt32();
                PositivePeak = Reader.ReadUInt32();
                NegativePeak = Reader.ReadUInt32();

                Reader.Close();
            }
        }

        // Diagnostics mode data structure
        public struct DiagnosticsModeData
        {
            public bool Enabled;

            public void Initialize()
            {
                Enabled = false;
            }
            /// <summary>
            /// Writes the flag as a single byte, 1 or 0, at buffer[0] and returns the payload
            /// length 1.
            /// </summary>
            public byte ToPacket(byte[] buffer)
            {
                if (Enabled)
                {
                    buffer[0] = 1;
                }
                else
                {
                    buffer[0] = 0;
                }
                return (1);
            }
        }

        // Serial number command data structure
        public struct SerialNumberData
        {
            public string SerialNumber;

            public void Initialize()
            {
                SerialNumber = "000000000";
            }
            public byte ToPacket(byte[] buffer)
            {
                byte bufferLen = 0;
                byte[] Buffer = new byte[DATA_PACKET_LENGTH];

                // Encodes exactly the first 9 characters: a shorter SerialNumber makes GetBytes
                // throw ArgumentOutOfRangeException, a longer one is cut to 9, and non-ASCII
                // characters become '?'.
                Encoding.ASCII.GetBytes(SerialNumber, 0, SERIAL_NUMBER_LEN, Buffer, 0);

                // The MemoryStream wraps the caller's array without growing it, so the bytes land
                // directly in buffer and the Position afterwards, 9, is the payload length.
                MemoryStream Stream = new MemoryStream(buffer);
                BinaryWriter Writer = new BinaryWriter(Stream);

                Writer.Write(Buffer, 0, SERIAL_NUMBER_LEN);
                bufferLen = (byte)Stream.Position;
                
                Writer.Close();

                return (bufferLen);
            }
        }

        // Flash Write command data structure
        public struct FlashWriteData
        {
            public byte DataSize;
            public ushort FlashAddress;
            public UInt32 FlashData;

            /// <summary>
            /// Serialises DataSize (1 byte), FlashAddress (2) and FlashData (4) little-endian into
            /// the caller's buffer and returns 7, the stream position after the writes.
            /// </summary>
            public byte ToPacket(byte[] buffer)
            {
                byte bufferLen = 0;
                MemoryStream Stream = new MemoryStream(buffer);
                BinaryWriter Writer = new BinaryWriter(Stream);

                Writer.Write(DataSize);
                Writer.Write(FlashAddress);
                Writer.Write(FlashData);

                bufferLen = (byte)Stream.Position;
                Writer.Close();

                return (bufferLen);
            }
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Writes the current Configuration into buffer as a measurement byte, Offset and Filter
        /// floats, a units byte, then CCDFLimit, ForwardScale and ReflectedScale floats:
        /// 1+4+4+1+4+4+4 = 22 bytes, which is the returned length, so buffer must hold at least
        /// that many.
        /// </summary>
        private byte BuildConfigCommand(byte[] buffer)
        {
            byte packetLength = 0;
            MemoryStream Stream = new MemoryStream(buffer);
            BinaryWriter Writer = new BinaryWriter(Stream);

            Writer.Write((byte)Configuration.Measurement);
            Writer.Write(Configuration.Offset);
            Writer.Write(Configuration.Filter);
            Writer.Write((byte)Configuration.Units);
            Writer.Write(Configuration.CCDFLimit);
            Writer.Write(Configuration.ForwardScale);
            Writer.Write(Configuration.ReflectedScale);

            packetLength = (byte)Stream.Position;

            Writer.Close();
            return (packetLength);
        }
        /// <summary>
        /// Reads a command byte, a length byte, the 2-char device ID and a DataSize byte, then the
        /// 8-char version date, 5-char version ID and 9-char serial number. Whatever DataSize
        /// covers beyond those 22 bytes is the device type. Returns true whenever no exception is
        /// thrown.
        /// </summary>
        private bool ParseIdentificationBuffer(ref IdentificationData identity, byte[] buffer)
        {
            int len = 0;
            byte DataSize = 0;
            byte[] TextBuffer = new byte[DATA_PACKET_LENGTH];

            MemoryStream Stream = new MemoryStream(buffer);
            BinaryReader Reader = new BinaryReader(Stream);

            Reader.ReadByte();       // Dump command field
            Reader.ReadByte();       // Dump length
            TextBuffer = Reader.ReadBytes(DEVICE_ID_LEN);
            identity.DeviceID = System.Text.Encoding.ASCII.GetString(TextBuffer, 0, DEVICE_ID_LEN);
            DataSize = Reader.ReadByte();
            TextBuffer = Reader.ReadBytes(VERSION_DATE_LEN);
            identity.VersionDate = System.Text.Encoding.ASCII.GetString(TextBuffer, 0, VERSION_DATE_LEN);
            TextBuffer = Reader.ReadBytes(VERSION_ID_LEN);
            identity.VersionID = System.Text.Encoding.ASCII.GetString(TextBuffer, 0, VERSION_ID_LEN);
            TextBuffer = Reader.ReadBytes(SERIAL_NUMBER_LEN);
            identity.SerialNumber = System.Text.Encoding.ASCII.GetString(TextBuffer, 0, SERIAL_NUMBER_LEN);

            // For example, DataSize 30 gives len 8, so the next 8 bytes become DeviceType; a
            // DataSize of 22 or less leaves DeviceType unchanged.
            len = DataSize - VERSION_DATE_LEN - VERSION_ID_LEN - SERIAL_NUMBER_LEN;
            if (len > 0)
            {
                TextBuffer = Reader.ReadBytes(len);
                identity.DeviceType = System.Text.Encoding.ASCII.GetString(TextBuffer, 0, len);
            }

            Reader.Close();
            return (true);
        }
        /// <summary>
        /// Both layouts share the 5-byte header and four bytes (measurement, units, flags and one
        /// byte kept only in ByteBuffer[0]), then 48 bytes, 57 in all. Those 48 bytes are twelve
        /// floats in scaled units, or for UNITS_Raw twelve int32 slots of which five are A/D
        /// readings. The units argument, not the packet's own units byte, picks the layout.
        /// </summary>
        private bool ParseSensorDataBuffer(ref SensorData data, PowerUnits units, byte[] Buffer)
        {
            byte[] ByteBuffer = new byte[DATA_PACKET_LENGTH];

            MemoryStream Stream = new MemoryStream(Buffer);
            BinaryReader Reader = new BinaryReader(Stream);

            ByteBuffer = Reader.ReadBytes(HEADER_LENGTH);   // Dump Header

            if (units == PowerUnits.UNITS_Raw)
            {
                data.Measurement = (MeasurementTypes)Reader.ReadByte();
                data.Units = (PowerUnits)Reader.ReadByte();
                data.Flags = Reader.ReadByte();
                ByteBuffer[0] = Reader.ReadByte();
                // In raw mode this first slot and the six after ReflectedAD are read and dropped,
                // so the two peak A/D values sit at the same offsets as the last two floats of the
                // scaled layout.
                Reader.ReadInt32();
                data.TemperatureAD = Reader.ReadInt32();
                data.ForwardAD = Reader.ReadInt32();
                data.ReflectedAD = Reader.ReadInt32();

                Reader.ReadInt32();
                Reader.ReadInt32();
                Reader.ReadInt32();
                Reader.ReadInt32();
                Reader.ReadInt32();
                Reader.ReadInt32();

                data.PositivePeakAD = Reader.ReadInt32();
                data.NegativePeakAD = Reader.ReadInt32();
            }
            else
            {
                data.Measurement = (MeasurementTypes)Reader.ReadByte();
                data.Units = (PowerUnits)Reader.ReadByte();
                data.Flags = Reader.ReadByte();
                ByteBuffer[0] = Reader.ReadByte();

                data.Burst = Reader.ReadSingle();
                data.Temperature = Reader.ReadSingle();
                data.ForwardPower = Reader.ReadSingle();
                data.ReflectedPower = Reader.ReadSingle();

                data.PeakPower = Reader.ReadSingle();
                data.Filter = Reader.ReadSingle();
                data.CCDF = Reader.ReadSingle();
                data.Crest = Reader.ReadSingle();

                data.DutyCycle = Reader.ReadSingle();
                data.FullScalePower = Reader.ReadSingle();
                data.PositivePeakPower = Reader.ReadSingle();
                data.NegativePeakPower = Reader.ReadSingle();
            }

            Reader.Close();
            return (true);
        }
        #endregion

        #region Public Properties
        /// <summary>
        /// The overrides repeat the base range checks: a value outside 10..3000 ms (1..500 for the
        /// poll interval) is ignored and the previous value stays.
        /// </summary>
        public override int ResponseWaitMS
        {
            get { return _responseWaitMS; }
            set { if (value >= 10 && value <= 3000) { _responseWaitMS = value; } }
        }
        public override int CommandWaitMS
        {
            get { return _commandWaitMS; }
            set { if (value >= 10 && value <= 3000) { _commandWaitMS = value; } }
        }
        public override int PollIntervalMS
        {
            get { return _pollIntervalMS; }
            set { if (value >= 1 && value <= 500) { _pollIntervalMS = value; } }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Clears the flag first so the find methods can be called again; StopDataStream does no
        /// work here and returns true.
        /// </summary>
        public override void Disconnect()
        {
            if (_isConnected)
            {
                _isConnected = false;

                StopDataStream();
            }
        }

        /// <summary>
        /// Returns the data-start command code 'D' without talking to a device.
        /// </summary>
        public override byte ReadDevice()
        {
            return (DATA_START_CMD);
        }

        protected override void ReadAndQueue()
        {
        }

        /// <summary>
        /// Fakes a connection from a path containing '_': the trimmed text after the first
        /// underscore becomes ProductID and DeviceType, e.g. "x_5012_y" gives "5012". A path with
        /// no underscore makes parse[1] throw IndexOutOfRangeException after _isConnected is
        /// already true.
        /// </summary>
        public override bool FindDevice(string devicePath)
        {
            if (_isConnected == true)
            {
                // 0x1043 is the "already connected" code shared by all four find methods in this
                // class; the existing connection and Identification are left untouched.
                _lastErrorCode = 0x1043;
                _lastErrorStr = "FindDevice - already connected";
                return (false);
            }

            _isConnected = true;

            string[] parse = devicePath.Split('_');
            string productID = parse[1].Trim();

            Identification.VendorID = VENDOR_ID;
            Identification.ProductID = productID;
            Identification.DeviceType = productID;
            Identification.VersionID = "Dummy";
            // VersionDate is today's date in the current culture's short format, not the fixed
            // mmddyyyy form of the placeholder.
            Identification.VersionDate = DateTime.Now.ToShortDateString();
            Identification.DevicePathname = devicePath;

            return _isConnected;
        }
        /// <summary>
        /// Echoes CONFIG_CMD ('G') as the device response and reports success; Configuration is not
        /// sent anywhere.
        /// </summary>
        public override bool ConfigureDevice(ref byte Response)
        {
            bool IsOK = true;

            Response = CONFIG_CMD;

            return IsOK;
        }

        public override bool StartDataStream()
        {
            bool IsOK = true;

            return IsOK;
        }

        public override bool StopDataStream()
        {
            bool IsOK = true;

            return IsOK;
        }

        /// <summary>
        /// The guard has to run before FindDevice, because FindDevice itself sets _isConnected; its
        /// result is stored back into the flag.
        /// </summary>
        public override bool FindAndIdentify(string devicePath)
        {
            if (_isConnected)
            {
                _lastErrorCode = 0x1043;
                _lastErrorStr = "FindAndIdentify - already connected";
                return (false);
            }

            _isConnected = FindDevice(devicePath);

            return (true);
        }

        public override bool StartZeroCalibration()
        {
            bool IsOK = true;

            return IsOK;
        }
        /// <summary>
        /// Reports NAK as the status while the call itself returns true, so callers must look at
        /// status and not just the return value.
        /// </summary>
        public override bool GetCalibrationStatus(ref CalibrationStatus status)
        {
            bool IsOK = true;

            status = CalibrationStatus.NAK;

            return IsOK;
        }
        public override bool GetZeroCalibrationStatus(ref ZeroCalibrationStatus status)
        {
            bool IsOK = true;

            status = ZeroCalibrationStatus.NAK;

            return IsOK;
        }
        public override bool ReadDataOnce()
        {
            return (true);
        }

        // TaldaRia< Extensions
        public bool FindDevice(string VendorID, string ProductID)
        {
            if (_isConnected == true)
            {
                _lastErrorCode = 0x1043;
                _lastErrorStr = "FindDevice - already connected";
                return (false);
            }
            _isConnected = true;
            Identification.VendorID = VendorID;
            Identification.ProductID = ProductID;
            // DevicePathname gets a fixed name instead of a real path, so DevicePath marks this
            // connection as the simulated device.
            Identification.DevicePathname = "5010Dummy";

            return (_isConnected);
        }
        public bool IdentifyDevice()
        {
            bool IsOK = true;

            return IsOK;
        }

        /// <summary>
        /// Succeeds only when not already connected; the result of FindDevice becomes the
        /// connection flag and the return value.
        /// </summary>
        public bool FindAndIdentify(string VendorID, string ProductID)
        {
            bool IsOK = true;

            if (_isConnected == true)
            {
                _lastErrorCode = 0x1043;
                _lastErrorStr = "FindAndIdentify - already connected";
                return (false);
            }

            _isConnected = FindDevice(VendorID, ProductID);
            if (!_isConnected)
            {
                return (false);
            }

            return (IsOK);
        }

        public override bool Interrogate()
        {
            return (true);
        }
        /// <summary>
        /// Returns the units of the stored Data without reading anything; Data holds the base
        /// constructor's default until something assigns it.
        /// </summary>
        public bool ReadDataOnce(ref PowerUnits Units)
        {
            bool IsOK = true;

            Units = Data.Units;

            return (IsOK);
        }

        /// <summary>
        /// The device commands from here on do no work: each one that has a Response sets it to
        /// DEVICE_NAK (0xFF), and all of them return false.
        /// </summary>
        public bool SetDiagnosticMode(bool Enabled, ref byte Response)
        {
            Response = DEVICE_NAK;
            return false;
        }

        public bool GetFlashDump(byte Dataset, ref byte[] Buffer)
        {
            return false;
        }

        public bool ClearCalibrationValues(ref byte Response)
        {
            Response = DEVICE_NAK;
            return false;
        }

        public bool Calibrate(byte CalRequest, ref byte Response)
        {
            Response = DEVICE_NAK;
            return false;
        }

        public bool ReadCalConstants()
        {
            return false;
        }

        public bool SetSerialNumber(ref byte Response)
        {
            Response = DEVICE_NAK;
            return false;
        }
        public bool WriteFlash(UInt16 WriteAddr, byte WriteData, ref byte Response)
        {
            Response = DEVICE_NAK;
            return false;
        }
        public bool WriteFlash(UInt16 WriteAddr, UInt16 WriteData, ref byte Response)
        {
            Response = DEVICE_NAK;
            return false;
        }
        public bool WriteFlash(UInt16 WriteAddr, UInt32 WriteData, ref byte Response)
        {
            Response = DEVICE_NAK;
            return false;
        }
        public bool ReprogramMode(ref byte Response)
        {
            Response = DEVICE_NAK;
            return false;
        }
        /// <summary>
        /// Enumerates real HID devices through HIDLibrary. Both IDs are hex text without a prefix;
        /// "0x" is prepended, which Convert.ToInt32 with base 16 accepts, so "1A" becomes 26.
        /// Non-hex text throws FormatException. Returns the DevicePath of each match, or an empty
        /// array if none match.
        /// </summary>
        public static string[] GetDeviceList(string searchVendorID, string searchProductID)
        {
            List<string> availableDevices = new List<string>();
            int VendorID, ProductID;

            VendorID = Convert.ToInt32("0x" + searchVendorID, 16);
            ProductID = Convert.ToInt32("0x" + searchProductID, 16);

            HidDevice[] plugInDevices = HidDevices.Enumerate(VendorID, ProductID);

            foreach (HidDevice device in plugInDevices)
            {
                availableDevices.Add(device.DevicePath);
            }

            return availableDevices.ToArray();
        }
        #endregion

        #region Public Data
        /// <summary>
        /// Command data that the ToPacket methods serialise, created in the constructor with
        /// placeholder values.
        /// </summary>
        public CalConstantsData CalConstants;
        public SerialNumberData SerialNumber;
        public DiagnosticsModeData DiagnosticsMode;
        public FlashWriteData FlashWrite;
        #endregion
    }
}

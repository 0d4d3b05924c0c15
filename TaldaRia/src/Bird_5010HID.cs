using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using System.IO;
using HIDLibrary;
using System.Threading;

namespace TaldaRia
{
    public class Bird_5010HID : PowerSensor
    {
        //Message offset constants
        public enum MessageOffsets
        {
            COMMAND = 0,
            DEVICE_ID = (COMMAND + 1),
            /// <summary>
            /// MSG_LENGTH is offset 3 here, but the outgoing buffer has a leading byte in front of
            /// the command, so writers index MSG_LENGTH + 1 and MSG_DATA + 1 (bytes 4 and 5 of
            /// WriteBuffer).
            /// </summary>
            MSG_LENGTH = (DEVICE_ID + DEVICE_ID_LEN),
            MSG_DATA = (MSG_LENGTH + 1)
        }

        //Command constants
        private const Byte DIAGNOSTIC_MODE_CMD = 0x80;
        private const Byte DUMP_FLASH_CMD = 0x81;
        private const Byte CLEAR_CAL_CMD = 0x82;
        private const Byte CALIBRATE_CMD = 0x83;
        private const Byte CAL_CONSTANTS_CMD = 0x84;
        private const Byte SET_SERNUM_CMD = 0x85;
        private const Byte WRITE_EPROM_CMD = 0x86;
        private const Byte SET_CALIBRATION_FLAG_CMD = 0x87;
        private const Byte SET_DEVICE_TYPE_CMD = 0x88;
        private const Byte FIRMWARE_UPGRADE_CMD = 0xF1;

        private const Byte SUBMIT_ERR = 0xF0;
        private const Byte DEVICE_NAK = 0xFF;

        //Other 5010 constants

        private const Int32 MESSAGE_LENGTH = 65;
        private const Int32 HEADER_LENGTH = 5;
        
        private const Int32 DATA_PACKET_LENGTH = 60;

        private const Int32 DEVICE_ID_LEN = 2;
        private const Int32 SERIAL_NUMBER_LEN = 9;
        private const Int32 DEVICE_TYPE_LEN = 8;
        private const Int32 VERSION_ID_LEN = 5;
        private const Int32 VERSION_DATE_LEN = 8;

        //Error and status constants
        private const Int32 NO_DEVICE = 0x100;
        private const Int32 SEND_FAIL = 0x200;
        private const Int32 READ_FAIL = 0x400;
        private const Int32 POLL_FAIL = 0x800;
        /// <summary>
        /// These values reuse the bits of the failure codes above, so a code alone does not say
        /// which set it belongs to. The error codes set below take the form class digit plus
        /// command byte, for example 0x247 is a send failure on 'G' (0x47).
        /// </summary>
        private const Int32 RESPONSE_MISMATCH = 0x100;
        private const Int32 MODE_MISMATCH = 0x200;
        private const Int32 BUFFER_EMPTY = 0x400;
        private const Int32 BUFFER_FULL = 0x800;
        private const Int32 DEVICE_CONNECTED = 0x1000;
        private const Int32 DEVICE_REMOVED = 0x2000;

        //Field offsets
        private const Int32 RESPONSE_TYPE_FIELD = 1;
        private const Int32 POWER_UNITS_FIELD = 1;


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

        public struct CalConstantsData
        {
            public MeasurementTypes Measurement;

            public UInt32 ForwardZero;
            public UInt32 ReflectedZero;
            public UInt32 ForwardFull;
            public UInt32 ReflectedFull;

            public UInt32 PositivePeak;
            public UInt32 NegativePeak;

            public float CalFactor;
            public UInt16 TempCount;

            /// <summary>
            /// Skips the 5-byte header, then reads one measurement byte and six little-endian
            /// UInt32 values (25 bytes). CalFactor and TempCount are not in this reply and are
            /// filled from flash.
            /// </summary>
            public void ToStructure(Byte[] Buffer)
            {
                MemoryStream Stream = new MemoryStream(Buffer);
                BinaryReader Reader = new BinaryReader(Stream);

                Reader.ReadBytes(HEADER_LENGTH);        //The header is not used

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

        public struct SerialNumberData
        {
            public String SerialNumber;

            public void Initialize()
            {
                this.SerialNumber = "000000000";
            }

            public Byte ToPacket(Byte[] buffer)
            {
                Byte PacketSize = 0;
                Byte[] TempStr = new Byte[DATA_PACKET_LENGTH];
                // SerialNumber must have at least nine characters or GetBytes throws; any extra
                // characters are not sent.
                Encoding.ASCII.GetBytes(SerialNumber, 0, SERIAL_NUMBER_LEN, TempStr, 0);

                MemoryStream Stream = new MemoryStream(buffer);
                BinaryWriter Writer = new BinaryWriter(Stream);

                Writer.Write(TempStr, 0, SERIAL_NUMBER_LEN);

                PacketSize = (Byte)Stream.Position;
                Writer.Close();

                return PacketSize;
            }

        }

        public struct DeviceTypeData
        {
            public String DeviceType;

            public void Initialize()
            {
                this.DeviceType = "50XXXXXX";
            }

            public Byte ToPacket(Byte[] buffer)
            {
                Byte PacketSize = 0;
                Byte[] TempStr = new Byte[DATA_PACKET_LENGTH];
                // The full string length is sent; it must be 60 characters or fewer to fit
                // TempStr, and the result has to fit the HID data area.
                Encoding.ASCII.GetBytes(DeviceType, 0, DeviceType.Length, TempStr, 0);

                MemoryStream Stream = new MemoryStream(buffer);
                BinaryWriter Writer = new BinaryWriter(Stream);

                Writer.Write(TempStr, 0, DeviceType.Length);

                PacketSize = (Byte)Stream.Position;
                Writer.Close();

                return PacketSize;

            }
        }

        public struct FlashWriteData
        {
            public Byte DataSize;

            public UInt16 FlashAddress;

            public UInt32 FlashData;

            public Byte ToPacket(Byte[] buffer)
            {
                Byte PacketSize = 0;

                MemoryStream Stream = new MemoryStream(buffer);
                BinaryWriter Writer = new BinaryWriter(Stream);

                // The layout is 1 size byte, a 2-byte address and a 4-byte value, both
                // little-endian, so PacketSize is always 7. DataSize tells the device how many of
                // the 4 value bytes count.
                Writer.Write(DataSize);
                Writer.Write(FlashAddress);
                Writer.Write(FlashData);

                PacketSize = (Byte)Stream.Position;
                Writer.Close();

                return PacketSize;
            }
        }

        public struct DiagnosticsModeData
        {
            public Boolean Enabled;

            public void Initialize()
            {
                this.Enabled = false;
            }

            public Byte ToPacket(Byte[] buffer)
            {
                // A single byte, 1 or 0, is the whole packet, so the length returned is always 1.
                if (Enabled)
                    buffer[0] = 1;
                else
                    buffer[0] = 0;

                return 1;
            }
        }

        //Class constructor
        public Bird_5010HID() : base()
        {
            ReadBuffer = new Byte[MESSAGE_LENGTH];
            WriteBuffer = new Byte[MESSAGE_LENGTH];

            //Class variable initialization
            CalConstants = new CalConstantsData();

            SerialNumber = new SerialNumberData();
            SerialNumber.Initialize();

            DiagnosticsMode = new DiagnosticsModeData();
            DiagnosticsMode.Initialize();

            FlashWrite = new FlashWriteData();
            
            _readerThread.Name = "5010 ReadAndQueue";

            MyDevice = null;
        }

        public CalConstantsData CalConstants;

        public SerialNumberData SerialNumber;

        public DeviceTypeData DeviceType;

        public DiagnosticsModeData DiagnosticsMode;

        public FlashWriteData FlashWrite;

        private HidDevice MyDevice;

        private Byte[] ReadBuffer;

        private Byte[] WriteBuffer;

        //Virtual timing properties
        public override int ResponseWaitMS { get { return _responseWaitMS; } set { if ((value >= 10) && (value <= 3000)) _responseWaitMS = value; } }
        public override int CommandWaitMS { get { return _commandWaitMS; } set { if ((value >= 10) && (value <= 3000)) _commandWaitMS = value; } }
        public override int PollIntervalMS { get { return _pollIntervalMS; } set { if ((value >= 1) && (value <= 500)) _pollIntervalMS = value; } }

        //Virtual methods
        public override void Disconnect()
        {
            if (_isConnected)
            {
                // The flag is cleared first so the reader loop stops queuing reports while the
                // stream is being stopped.
                _isConnected = false;
                //Stop the device
                StopDataStream();

                //Allow potential read threads to time out and terminate
                Thread.Sleep(_responseWaitMS + _pollIntervalMS);

                //Close and disconnect device
                MyDevice.Close();
                MyDevice.Dispose();
                //Clear out any residual responses
                _responseBuffer.Clear();
            }
        }

        public override Byte ReadDevice()
        {
            Byte Response = 0x00;

            // This only peeks, so when the type is not handled below the response stays at the
            // head of the queue and the same value comes back on the next call.
            ResponseQueue.Response CurResponse = _responseBuffer.PeekResponse();

            if (CurResponse.ResponseID != -1)
            {
                Response = CurResponse.Buffer[RESPONSE_TYPE_FIELD];
                if (Response != 0) //Buffer contains legit responses
                {
                    switch (Response)
                    {
                        case (Byte)'I':
                            GetResponse(0);
                            ParseIdentificationBuffer(ref Identification, ReadBuffer);
                            break;
                        case (Byte)'F':
                            GetResponse(0);
                            break;
                        case (Byte)'T':
                        case (Byte)'D':
                            GetResponse(0);
                            // The units byte is at offset 6, just after the measurement byte that
                            // starts the data at offset 5; it picks which layout
                            // ParseSensorDataBuffer reads.
                            PowerUnits Units = (PowerUnits)ReadBuffer[HEADER_LENGTH + POWER_UNITS_FIELD];
                            ParseSensorDataBuffer(ref Data, Units, ReadBuffer);
                            break;
                        case (Byte)'Z':
                            GetResponse(0);
                            //Zero Calibration status
                            break;
                        // 0x84 is CAL_CONSTANTS_CMD; the reply is parsed straight into
                        // CalConstants, but the flash-based cal factor and temperature count are
                        // not refreshed here.
                        case CAL_CONSTANTS_CMD:
                            GetResponse(0);
                            CalConstants.ToStructure(ReadBuffer);
                            break;
                        default:
                            break;
                    }
                }
                else //Read garbage, flush queue
                {
                    Console.WriteLine("Garbage Buffer");
                }
            }

            return Response;
        }

        protected override void ReadAndQueue()
        {
            Byte Response = 0x00;
            Int32 Offset = 0;
            Boolean doQueue = true;

            // This loop exits only after _isConnected goes false, and it checks the flag once per
            // pass, so Disconnect has to wait at least one pass before closing the device.
            while (_isConnected)
            {
                // The poll interval is slept before every read, so it also sets the shortest time
                // between queued reports.
                System.Threading.Thread.Sleep(_pollIntervalMS);

                HidDeviceData inBuffer = MyDevice.Read();

                if (inBuffer.Status == HidDeviceData.ReadStatus.Success)
                {
                    // Byte 0 is the leading byte of the HID report, so the response type is read
                    // from byte 1, the same position as RESPONSE_TYPE_FIELD.
                    Response = inBuffer.Data[1];
                    Offset = 0x00;
                    doQueue = true;

                    switch (Response)
                    {
                        case (Byte)'I':
                        case (Byte)'F':
                        case (Byte)'T':
                        case (Byte)'D':
                        case (Byte)'Z':
                        case CAL_CONSTANTS_CMD:
                        case DIAGNOSTIC_MODE_CMD:
                        case DUMP_FLASH_CMD:
                        case CLEAR_CAL_CMD:
                        case CALIBRATE_CMD:
                        case SET_SERNUM_CMD:
                        case WRITE_EPROM_CMD:
                        case SET_CALIBRATION_FLAG_CMD:
                        case SET_DEVICE_TYPE_CMD:
                        case FIRMWARE_UPGRADE_CMD:
                            break;
                        case (Byte)'G':
                        case (Byte)'U':
                            // Stop and configure replies are queued with offset 1, while every
                            // other accepted type is queued with offset 0.
                            Offset = 0x01;
                            break;
                        default:
                            // Any other response type is dropped and never reaches the response
                            // queue, so a command whose reply type is not listed above will always
                            // time out.
                            doQueue = false;
                            break;
                    }

                    //Queue the responses while reading
                    if (doQueue)
                        _responseBuffer.AddResponse(inBuffer.Data, Offset);
                }
            }
        }

        public override Boolean FindDevice(String devicePath)
        {
            if (_isConnected)
            {
                _lastErrorCode = 0x1043;
                _lastErrorStr = "FindDevice - already connected";
                return false;
            }
            //Open (connect to) device
            MyDevice = HidDevices.GetDevice(devicePath);
            if (MyDevice != null)
            {
                MyDevice.Open();
                _isConnected = MyDevice.IsOpen;
            }
            else
                _isConnected = false;
            if (!_isConnected)
            {
                _lastErrorCode = 0x143;
                _lastErrorStr = "FindDevice - connectDevice returns FALSE";
            }
            else
            {
                //Set Identification properties
                Int32 LocOfVID = devicePath.IndexOf("vid_");
                // Relies on the path holding "vid_XXXX&pid_XXXX": the VID starts 4 characters
                // after "vid_" and the PID 13 characters after it. If "vid_" is missing, IndexOf
                // returns -1 and both substrings come from the wrong place.
                Identification.VendorID = devicePath.Substring(LocOfVID + 4, 4);
                Identification.ProductID = devicePath.Substring(LocOfVID + 13, 4);
                Identification.DevicePathname = devicePath;

                //Start the read and queue thread
                if (_readerThread.ThreadState == System.Threading.ThreadState.Unstarted)
                    _readerThread.Start();
                else if (_readerThread.ThreadState == System.Threading.ThreadState.Stopped)
                {
                    _readerThread = new Thread(ReadAndQueue);
                    _readerThread.Name = "5010 ReadAndQueue";
                    _readerThread.Start();
                }
            }
            return _isConnected;
        }

        public override Boolean ConfigureDevice(ref Byte Response)
        {
            Boolean Result = true;
            Byte PacketLen = 0;
            Byte[] TempPacket = new Byte[DATA_PACKET_LENGTH];

            //Build and send the command
            BuildCommand(WriteBuffer, (Byte)'G', Identification.DeviceID);

            PacketLen = BuildConfigCommand(TempPacket);               //Builds and returns the packet length

            Array.Copy(TempPacket, 0, WriteBuffer, HEADER_LENGTH, PacketLen);
            // Byte MSG_LENGTH + 1 is written after the copy so it holds the real packet size
            // instead of the zero BuildCommand left there.
            WriteBuffer[(int)MessageOffsets.MSG_LENGTH + 1] = PacketLen;   //Retro fit the correct MsgLength

            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x247;
                _lastErrorStr = "ConfigureDevice - Configure command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                // 0xFF is DEVICE_NAK; a NAK counts as a successful exchange, so callers must
                // inspect Response to tell acceptance from rejection.
                if ((Response != (Byte)'G') && (Response != DEVICE_NAK))
                {
                    _lastErrorCode = 0x147;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'G' or NAK expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x447;
                _lastErrorStr = "ConfigureDevice - Configuration response read failure";
            }
            return Result;
        }


        public override Boolean StartDataStream()
        {
            Boolean Result = true;
            Byte Response = 0;

            //Build and send the command
            BuildCommand(WriteBuffer, (Byte)'D', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            if (!Result)
            {
                _lastErrorCode = 0x244;
                _lastErrorStr = "StartDataStream - Start Data command send failure";
                return false;
            }

            Response = GetResponse(_responseWaitMS);
            switch (Response)
            {
                case 0:
                    Result = false;
                    _lastErrorCode = 0x444;
                    _lastErrorStr = "StartDataStream - Start Data Stream response read failure";
                    break;
                case (Byte)'D':
                // A NAK also counts as success here; the caller cannot tell from the return value
                // whether streaming actually started.
                case DEVICE_NAK:
                    break;
                default:
                    _lastErrorCode = 0x144;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'D' or NAK expected";
                    Result = false;
                    break;
            }

            return Result;
        }

        public override Boolean StopDataStream()
        {
            Boolean Result = false;
            Byte Response = 0;

            // Clearing the queue first drops stream reports that arrived earlier, so they cannot
            // be mistaken for the stop reply.
            _responseBuffer.Clear();

            //Build and send the command
            BuildCommand(WriteBuffer, (Byte)'U', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            if (!Result)
            {
                _lastErrorCode = 0x24D;
                _lastErrorStr = "StopDataStream - Stop Data command send failure";
                return false;
            }

            //Flush the device response buffer aggressively, while waiting for a response...
            Response = GetResponse(_responseWaitMS);
            if (Response != 0)
            {
                // Keeps reading queued responses and skips stream reports that are still arriving
                // until a 'U' or NAK appears. It ends early if a read returns nothing within the
                // wait.
                do
                {
                    if ((Response == (Byte)'U') || (Response == DEVICE_NAK))
                    {
                        Result = true;
                        _responseBuffer.Clear();
                        break;
                    }
                    else
                        Response = GetResponse(_responseWaitMS);

                } while (Response != 0);
            }
            else
            {
                _lastErrorCode = 0x44D;
                _lastErrorStr = "StopDataStream - Stop Data Stream response read failure";
                return Result;
            }

            // Reaching this point means responses did arrive but none was 'U' or NAK before the
            // queue ran dry.
            if (!Result)
            {
                _lastErrorCode = 0x155;
                _lastErrorStr = "Data Stop Command - ACK or NAK of command not received";
                Result = false;
            }

            return Result;
        }

        public override Boolean FindAndIdentify(String devicePath)
        {
            Boolean Result = true;

            if (_isConnected)
            {
                _lastErrorCode = 0x1043;
                _lastErrorStr = "FindAndIdentify - already connected";
                return false;
            }

            // FindDevice returns false straight away when already connected, but that case is
            // already ruled out by the check above.
            _isConnected = FindDevice(devicePath);

            if (!_isConnected)
                return false;

            //Build and send the command
            BuildCommand(WriteBuffer, (Byte)'I', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x249;
                _lastErrorStr = "FindAndIdentify - Interrogation command send failure";
                return false;
            }

            //...	otherwise, get the response
            Byte Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == (Byte)'I')
                    ParseIdentificationBuffer(ref Identification, ReadBuffer);
                else
                {
                    _lastErrorCode = 0x149;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'I' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x449;
                _lastErrorStr = "FindAndIdentify - Identity response read failure";
            }
            return Result;

        }

        public override Boolean Interrogate()
        {
            Boolean Result = true;

            if (!_isConnected)
                return false;

            //Build and send the command
            BuildCommand(WriteBuffer, (Byte)'I', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x249;
                _lastErrorStr = "Interrogate - Interrogation command send failure";
                return false;
            }

            //...	otherwise, get the response
            Byte Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == (Byte)'I')
                    Result = true;
                else
                {
                    _lastErrorCode = 0x149;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'I' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x449;
                _lastErrorStr = "Interrogate - Interrogate response read failure";
            }
            return Result;
        }

        public override Boolean StartZeroCalibration()
        {
            Boolean Result = true;
            Byte Response = 0;

            //Build and send the command
            BuildCommand(WriteBuffer, (Byte)'Z', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x25A;
                _lastErrorStr = "StartZeroCalibration - Zero Calibration command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == (Byte)'Z')
                    Result = true;
                else
                {
                    _lastErrorCode = 0x15A;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'Z' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x45A;
                _lastErrorStr = "StartZeroCalibration - Zero Calibration response read failure";
            }

            return Result;
        }


        public override Boolean GetCalibrationStatus(ref CalibrationStatus status)
        {
            Byte Response = 0;

            //Build and send the command
            Boolean Result = true;

            BuildCommand(WriteBuffer, (Byte)'F', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x246;
                _lastErrorStr = "GetCalibrationStatus - Calibration status command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == (Byte)'F')
                {
                    MemoryStream Stream = new MemoryStream(ReadBuffer);
                    BinaryReader Reader = new BinaryReader(Stream);
                    Reader.ReadBytes(HEADER_LENGTH);
                    // The status byte is the first data byte, at offset 5, right after the header.
                    status = (CalibrationStatus)Reader.ReadByte();
                    CalStatus = status;
                    Reader.Close();
                }
                else
                {
                    _lastErrorCode = 0x146;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'F' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x446;
                _lastErrorStr = "GetCalibrationStatus - Calibration status response read failure";
            }
            return Result;

        }

        public override Boolean GetZeroCalibrationStatus(ref ZeroCalibrationStatus status)
        {
            Boolean Result = true;
            Byte Response = 0;

            // This sends no command; it only takes a 'Z' reply that is already queued, so it must
            // follow StartZeroCalibration. An empty queue is reported as a read failure.
            Response = GetResponse(0);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == (Byte)'Z')
                {
                    MemoryStream Stream = new MemoryStream(ReadBuffer);
                    BinaryReader Reader = new BinaryReader(Stream);
                    Reader.ReadBytes(HEADER_LENGTH);
                    status = (ZeroCalibrationStatus)Reader.ReadByte();

                    Reader.Close();
                }
                else
                {
                    _lastErrorCode = 0x15A;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'Z' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x45A;
                _lastErrorStr = "GetZeroCalibrationStatus - Zero calibration response read failure";
            }
            return Result;
        }

        public override Boolean ReadDataOnce()
        {
            PowerUnits Units = PowerUnits.UNITS_W;
            return ReadDataOnce(ref Units);
        }

        public Boolean FindDevice(String VendorID, String ProductID)
        {
            if (_isConnected)
            {
                _lastErrorCode = 0x1043;
                _lastErrorStr = "FindDevice - already connected";
                return false;
            }
            //Open (connect to) device
            Int32 VID = Convert.ToInt32("0x" + VendorID, 16);
            Int32 PID = Convert.ToInt32("0x" + ProductID, 16);
            HidDevice[] Devices = HidDevices.Enumerate(VID, PID);
            //  for the given VID and PID combinations present, only connect to the 
            //   first device found
            if (Devices.Length > 0)
            {
                MyDevice = Devices[0];
                MyDevice.Open();
                // Unlike FindDevice(String), this sets _isConnected to true without checking
                // IsOpen after Open.
                _isConnected = true;
            }
            else
                _isConnected = false;
            if (!_isConnected)
            {
                _lastErrorCode = 0x143;
                _lastErrorStr = "FindDevice - connectDevice returns FALSE";
            }
            else
            {

                //Set Identification properties
                Identification.VendorID = VendorID;
                Identification.ProductID = ProductID;
                Identification.DevicePathname = MyDevice.DevicePath;

                //Start the read and queue thread
                if (_readerThread.ThreadState == System.Threading.ThreadState.Unstarted)
                    _readerThread.Start();
                else if (_readerThread.ThreadState == System.Threading.ThreadState.Stopped)
                {
                    _readerThread = new Thread(ReadAndQueue);
                    _readerThread.Name = "5010 ReadAndQueue";
                    _readerThread.Start();
                }
            }
            return _isConnected;
        }

        public Boolean IdentifyDevice()
        {
            Boolean Result = true;

            //Build and send the command
            BuildCommand(WriteBuffer, (Byte)'I', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x249;
                _lastErrorStr = "IdentifyDevice - Interrogation command send failure";
                return false;
            }

            //...	otherwise, get the response
            Byte Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == (Byte)'I')
                    ParseIdentificationBuffer(ref Identification, ReadBuffer);
                else
                {
                    _lastErrorCode = 0x149;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'I' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x449;
                _lastErrorStr = "IdentifyDevice - Identity response read failure";
            }
            return Result;

        }

        public Boolean FindAndIdentify(String VendorID, String ProductID)
        {
            Boolean Result = true;

            if (_isConnected)
            {
                _lastErrorCode = 0x1043;
                _lastErrorStr = "FindAndIdentify - already connected";
                return false;
            }

            _isConnected = FindDevice(VendorID, ProductID);

            if (!_isConnected)
                return false;

            //Build and send the command
            BuildCommand(WriteBuffer, (Byte)'I', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x249;
                _lastErrorStr = "FindAndIdentify - Interrogation command send failure";
                return false;
            }

            //...	otherwise, get the response
            Byte Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == (Byte)'I')
                    ParseIdentificationBuffer(ref Identification, ReadBuffer);
                else
                {
                    _lastErrorCode = 0x149;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'I' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x449;
                _lastErrorStr = "FindAndIdentify - Identity response read failure";
            }
            return Result;

        }

        public Boolean ReadDataOnce(ref PowerUnits Units)
        {
            //Build and send the command
            Boolean Result = true;

            BuildCommand(WriteBuffer, (Byte)'T', Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x254;
                _lastErrorStr = "ReadDataOnce - Data request command send failure";
                return false;
            }

            //...	otherwise, get the response
            Byte Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == (Byte)'T')
                {
                    //Set value for Units
                    Units = (PowerUnits)ReadBuffer[HEADER_LENGTH + POWER_UNITS_FIELD];
                    ParseSensorDataBuffer(ref Data, Units, ReadBuffer);
                }
                else
                {
                    _lastErrorCode = 0x154;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; 'T' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x454;
                _lastErrorStr = "ReadDataOnce - Data response read failure";
            }
            return Result;
        }

        public Boolean SetDiagnosticMode(Boolean Enabled, ref Byte Response)
        {
            Boolean Result = true;
            Byte PacketLen = 0;
            Byte[] TempPacket = new Byte[DATA_PACKET_LENGTH];

            DiagnosticsMode.Enabled = Enabled;

            //Build and send the command
            BuildCommand(WriteBuffer, DIAGNOSTIC_MODE_CMD, Identification.DeviceID);

            PacketLen = DiagnosticsMode.ToPacket(TempPacket);           //Builds and returns the packet length

            Array.Copy(TempPacket, 0, WriteBuffer, HEADER_LENGTH, PacketLen);
            WriteBuffer[(int)MessageOffsets.MSG_LENGTH + 1] = PacketLen;    //Retro fit the correct MsgLength

            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x280;
                _lastErrorStr = "DiagnosticMode - Diagnostic Mode command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if ((Response != DIAGNOSTIC_MODE_CMD) && (Response != DEVICE_NAK))
                {
                    _lastErrorCode = 0x180;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x80' or NAK expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x480;
                _lastErrorStr = "DiagnosticMode - Diagnostic Mode response read failure";
            }
            return Result;

        }

        public Boolean GetFlashDump(ref Byte[] Buffer)
        {
            Boolean Result = true;

            //Build and send the command

            BuildCommand(WriteBuffer, DUMP_FLASH_CMD, Identification.DeviceID);

            // Data starts at WriteBuffer[5]; this block number is the only data byte, and the
            // length byte below must agree with it.
            WriteBuffer[(Int32)MessageOffsets.MSG_DATA + 1] = 0x00;                     //Block number to read - for 5010 only 0x00
            WriteBuffer[(Int32)MessageOffsets.MSG_LENGTH + 1] = 0x01;                   //Data packet length


            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x281;
                _lastErrorStr = "GetFlashDump - Dump Flash command send failure";
                return false;
            }

            //...	otherwise, get the response
            Byte Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == DUMP_FLASH_CMD)
                    Array.Copy(ReadBuffer, HEADER_LENGTH, Buffer, 0, DATA_PACKET_LENGTH);
                else
                {
                    _lastErrorCode = 0x181;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x81' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x481;
                _lastErrorStr = "GetFlashDump - Data response read failure";
            }
            return Result;

        }

        public Boolean ClearCalibrationValues(ref Byte Response)
        {
            Boolean Result = true;

            //Build and send the command
            BuildCommand(WriteBuffer, CLEAR_CAL_CMD, Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x282;
                _lastErrorStr = "ClearCalibrationValues - Clear Calibration command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if ((Response != CLEAR_CAL_CMD) && (Response != DEVICE_NAK))
                {
                    _lastErrorCode = 0x182;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x82' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x482;
                _lastErrorStr = "ClearCalibrationValues - Clear Calibration response read failure";
            }
            return Result;

        }

        public Boolean Calibrate(Byte CalRequest, ref byte Response)
        {
            Boolean Result = true;

            //Build and send the command
            BuildCommand(WriteBuffer, CALIBRATE_CMD, Identification.DeviceID);

            // CalRequest is sent as a raw byte; callers can pass a CalRoutines value cast to Byte.
            WriteBuffer[(Int32)MessageOffsets.MSG_DATA + 1] = CalRequest;               //Cal Routine code
            WriteBuffer[(Int32)MessageOffsets.MSG_LENGTH + 1] = 0x01;                   //Data Packet Length

            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x283;
                _lastErrorStr = "Calibrate - Calibrate command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if ((Response != CALIBRATE_CMD) && (Response != DEVICE_NAK))
                {
                    _lastErrorCode = 0x183;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x83' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x483;
                _lastErrorStr = "Calibrate - Calibrate response read failure";
            }
            return Result;

        }

        public Boolean ReadCalConstants()
        {
            Boolean Result = true;

            //Build and send the command
            BuildCommand(WriteBuffer, CAL_CONSTANTS_CMD, Identification.DeviceID);
            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x284;
                _lastErrorStr = "ReadCalConstants - Calibration constants command send failure";
                return false;
            }

            //...	otherwise, get the response
            Byte Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if (Response == CAL_CONSTANTS_CMD)
                {
                    CalConstants.ToStructure(ReadBuffer);
                    // Reads from flash after the constants reply is parsed, and sends a second
                    // command. Its result is ignored, so ReadCalConstants can return true with
                    // CalFactor and TempCount left unchanged.
                    ReadCalibrationDataFromFlash();
                }
                else
                {
                    _lastErrorCode = 0x184;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x84' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x484;
                _lastErrorStr = "GetCalConstants - Calibration constants response read failure";
            }
            return Result;

        }

        public Boolean SetSerialNumber(ref Byte Response)
        {
            Boolean Result = true;
            Byte PacketLen = 0;
            Byte[] TempPacket = new Byte[DATA_PACKET_LENGTH];

            BuildCommand(WriteBuffer, SET_SERNUM_CMD, Identification.DeviceID);
            PacketLen = SerialNumber.ToPacket(TempPacket);                          //Builds and returns the packet length

            Array.Copy(TempPacket, 0, WriteBuffer, HEADER_LENGTH, PacketLen);
            // The length is always SERIAL_NUMBER_LEN, the same as PacketLen because ToPacket
            // writes exactly nine bytes.
            WriteBuffer[(Int32)MessageOffsets.MSG_LENGTH + 1] = (Byte)SERIAL_NUMBER_LEN;   //Retro fit the correct MsgLength

            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x285;
                _lastErrorStr = "SetSerialNumber - Set Serial Number command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if ((Response != SET_SERNUM_CMD) && (Response != DEVICE_NAK))
                {
                    _lastErrorCode = 0x185;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x85' or NAK expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x485;
                _lastErrorStr = "SetSerialNumber - Set Serial Number response read failure";
            }
            return Result;

        }

        public Boolean WriteFlash(UInt16 WriteAddr, Byte WriteData, ref Byte Response)
        {
            Boolean Result = true;
            Byte Response_out = 0;

            // DataSize is 1 and the byte is widened to UInt32, so it becomes the low byte of the
            // little-endian value.
            FlashWrite.DataSize = (Byte)sizeof(Byte);
            FlashWrite.FlashAddress = WriteAddr;
            FlashWrite.FlashData = WriteData;

            Result = ProcessWriteFlashCommand(ref Response_out);

            Response = Response_out;
            return Result;

        }

        public Boolean WriteFlash(UInt16 WriteAddr, UInt16 WriteData, ref Byte Response)
        {
            Boolean Result = true;
            Byte Response_out = 0;

            FlashWrite.DataSize = (Byte)sizeof(UInt16);
            FlashWrite.FlashAddress = WriteAddr;
            FlashWrite.FlashData = WriteData;

            Result = ProcessWriteFlashCommand(ref Response_out);

            Response = Response_out;
            return Result;

        }

        public Boolean WriteFlash(UInt16 WriteAddr, UInt32 WriteData, ref Byte Response)
        {
            Boolean Result = true;
            Byte Response_out = 0;

            FlashWrite.DataSize = (Byte)sizeof(UInt32);
            FlashWrite.FlashAddress = WriteAddr;
            FlashWrite.FlashData = WriteData;

            Result = ProcessWriteFlashCommand(ref Response_out);

            Response = Response_out;
            return Result;

        }

        public Boolean WriteFlash(UInt16 WriteAddr, float WriteData, ref Byte Response)
        {
            Boolean Result = true;
            Byte Response_out = 0;

            FlashWrite.DataSize = (Byte)sizeof(UInt32);
            FlashWrite.FlashAddress = WriteAddr;
            // The float's IEEE bytes are reinterpreted as a UInt32 rather than converted, so the
            // bit pattern is written to flash unchanged.
            Byte[] FloatBytes = BitConverter.GetBytes(WriteData);
            FlashWrite.FlashData = BitConverter.ToUInt32(FloatBytes, 0);

            Result = ProcessWriteFlashCommand(ref Response_out);

            Response = Response_out;
            return Result;

        }

        public Boolean WriteCalFactor(float calFactor, ref Byte Response)
        {
            Boolean Result = true;
            Byte Response_out = 0;

            // A cal factor is written only for "5015" and "5011" types; "5014", "5010" and unknown
            // types return false without sending anything.
            if ((Identification.DeviceType.StartsWith("5014")) || (Identification.DeviceType.StartsWith("5010")))
            {
                Result = false;
            }
            else if ((Identification.DeviceType.StartsWith("5015")) || (Identification.DeviceType.StartsWith("5011")))
            {
                // Address 28 (0x1C) is the same location ReadCalibrationDataFromFlash reads the
                // cal factor from.
                Result = WriteFlash((UInt16)28, calFactor, ref Response_out);
            }
            else
            {
                Result = false;
            }

            Response = Response_out;
            return Result;
        }

        public Boolean ReprogramMode(ref byte Response)
        {
            Boolean Result = true;

            BuildCommand(WriteBuffer, FIRMWARE_UPGRADE_CMD, Identification.DeviceID);

            // The four ASCII bytes B, I, R, D go into the data area from WriteBuffer[5], with a
            // declared length of 4.
            WriteBuffer[(Int32)MessageOffsets.MSG_DATA + 1 + 0x00] = 0x42;       //B
            WriteBuffer[(Int32)MessageOffsets.MSG_DATA + 1 + 0x01] = 0x49;       //I
            WriteBuffer[(Int32)MessageOffsets.MSG_DATA + 1 + 0x02] = 0x52;       //R
            WriteBuffer[(Int32)MessageOffsets.MSG_DATA + 1 + 0x03] = 0x44;       //D
            WriteBuffer[(Int32)MessageOffsets.MSG_LENGTH + 1] = 0x04;            //Data packet length

            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x2F1;
                _lastErrorStr = "ReprogramMode - Firmware Upgrade command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if ((Response != FIRMWARE_UPGRADE_CMD) && (Response != DEVICE_NAK))
                {
                    _lastErrorCode = 0x1F1;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0xF1' or NAK expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x4F1;
                _lastErrorStr = "ReprogramMode - No device response received";
            }
            return Result;

        }

        public Boolean SetCalibrationFlag(CalibrationStatus SetStatus, ref byte Response, ref CalibrationStatus RetStatus)
        {
            Boolean Result = true;

            BuildCommand(WriteBuffer, SET_CALIBRATION_FLAG_CMD, Identification.DeviceID);

            WriteBuffer[(Int32)MessageOffsets.MSG_DATA + 1 + 0x00] = (Byte)SetStatus;
            WriteBuffer[(Int32)MessageOffsets.MSG_LENGTH + 1] = 0x01;

            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x287;
                _lastErrorStr = "SetCalibrationStatus - Set Calibration Flag command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                // A NAK is also parsed, so RetStatus holds whatever status byte the NAK reply
                // carries.
                if ((Response == SET_CALIBRATION_FLAG_CMD) || (Response == DEVICE_NAK))
                {
                    MemoryStream Stream = new MemoryStream(ReadBuffer);
                    BinaryReader Reader = new BinaryReader(Stream);
                    Reader.ReadBytes(HEADER_LENGTH);
                    RetStatus = (CalibrationStatus)Reader.ReadByte();
                    Reader.Close();
                }
                else
                {
                    _lastErrorCode = 0x187;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x87 or 0xFF' expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x487;
                _lastErrorStr = "SetCalibrationStatus - Set Calibration Flag response read failure";
            }
            return Result;

        }


        public Boolean SetDeviceType(ref Byte Response)
        {
            Boolean Result = true;
            Byte PacketLen = 0x00;
            Byte[] TempPacket = new Byte[DATA_PACKET_LENGTH];

            BuildCommand(WriteBuffer, SET_DEVICE_TYPE_CMD, Identification.DeviceID);
            PacketLen = DeviceType.ToPacket(TempPacket);                        //Builds and returns the packet length

            Array.Copy(TempPacket, 0, WriteBuffer, HEADER_LENGTH, PacketLen);
            WriteBuffer[(Int32)MessageOffsets.MSG_LENGTH + 1] = PacketLen;      //Retro fit the correct MsgLength

            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x288;
                _lastErrorStr = "SetDeviceType - Set Device Type command send failure";
                return false;
            }

            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if ((Response != SET_DEVICE_TYPE_CMD) && (Response != DEVICE_NAK))
                {
                    _lastErrorCode = 0x188;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x88' or NAK expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x488;
                _lastErrorStr = "SetDeviceType - Set Device Type response read failure";
            }
            return Result;

        }

        //Private support methods
        private Boolean ReadCalibrationDataFromFlash()
        {
            Byte[] Buffer = new Byte[DATA_PACKET_LENGTH];
            Boolean Result = true;

            UInt32 flashAddrCalFactor = 0x1C;		//28 decimal
            UInt32 flashAddrTempCount = 0x20;		//32 decimal

            Result = GetFlashDump(ref Buffer);

            if (!Result)
                return false;       //Bail out if there wasn't a valid response

            Byte[] Buf = new byte[4];		//Four byte buffer for cal factor
            Result = true;


            // DeviceType is filled only when the identify reply held data beyond the fixed fields;
            // if it is still null, StartsWith throws.
            if ((Identification.DeviceType.StartsWith("5014")) ||
               (Identification.DeviceType.StartsWith("5010")))
            {
                flashAddrTempCount = 0x2C;
                Array.Clear(Buf, 0, 4);
                // For "5014" and "5010" the temperature count is at 0x2C (44) and these types have
                // no cal factor. Only 2 bytes are copied into the zeroed 4-byte Buf, and ToUInt16
                // reads those two.
                Array.Copy(Buffer, flashAddrTempCount, Buf, 0, 2);  //Temperature count, 2 bytes long
                CalConstants.TempCount = BitConverter.ToUInt16(Buf, 0);

            }
            else if ((Identification.DeviceType.StartsWith("5015")) || (Identification.DeviceType.StartsWith("5011")))
            {
                // Offsets index the 60-byte dump: the cal factor is 4 bytes from 28 to 31 and the
                // temperature count 2 bytes from 32 to 33.
                Array.Copy(Buffer, flashAddrCalFactor, Buf, 0, 4);  //Flash address of cal factor, 4 byte float
                CalConstants.CalFactor = BitConverter.ToSingle(Buf, 0);
                
                Array.Clear(Buf, 0, 4);
                Array.Copy(Buffer, flashAddrTempCount, Buf, 0, 2);  //Temperature count, 2 bytes long
                CalConstants.TempCount = BitConverter.ToUInt16(Buf, 0);
            }
            else Result = false;

            return Result;
        }

        //Private support methods
        private void BuildCommand(Byte[] Buffer, Byte CmdType, String DeviceID)
        {
            Int32 I;
            Byte[] TempStr = new Byte[DEVICE_ID_LEN];

            // Only the first DEVICE_ID_LEN characters are sent, and DeviceID must have at least
            // that many or the ASCII conversion throws.
            Encoding.ASCII.GetBytes(DeviceID, 0, DEVICE_ID_LEN, TempStr, 0);

            MemoryStream Stream = new MemoryStream(Buffer);
            BinaryWriter Writer = new BinaryWriter(Stream);

            // This leading zero shifts every field by one, so the command lands at byte 1, the
            // device ID at bytes 2-3, the length at byte 4 and data from byte 5 (HEADER_LENGTH)
            // onward.
            Writer.Write((Byte)0x00);                       //The first byte of the buffer is not used in the HID model
            Writer.Write(CmdType);
            Writer.Write(TempStr, 0, DEVICE_ID_LEN);
            // The length byte is written as zero here; commands that carry data overwrite byte
            // MSG_LENGTH + 1 after the packet is copied in.
            Writer.Write((Byte)0x00);

            //Clear the rest of the buffer
            for (I = 0; I < DATA_PACKET_LENGTH; I++)
                Writer.Write((Byte)0x00);

            Writer.Close();
        }

        private Byte GetResponse(Int32 DelayTime)
        {
            Byte Response = 0;

            // Callers pass 0 to take whatever is already queued without waiting, and
            // _responseWaitMS to give the device time to reply first.
            if (DelayTime > 0)
                Thread.Sleep(DelayTime);

            //get next in queue
            ResponseQueue.Response resp = _responseBuffer.GetNextResponse();
            // A ResponseID of -1 means the queue was empty; the method then returns 0, which every
            // caller treats as a read timeout.
            if (resp.ResponseID != -1)
            {
                // ReadBuffer is replaced by the queued array rather than copied into, so the parse
                // routines below always read the most recent response.
                ReadBuffer = resp.Buffer;
                Response = ReadBuffer[RESPONSE_TYPE_FIELD];
            }
            return Response;
        }

        private Boolean ProcessWriteFlashCommand(ref Byte Response)
        {
            Boolean Result = true;
            Byte PacketLen = 0;
            Byte[] TempPacket = new Byte[DATA_PACKET_LENGTH];

            PacketLen = FlashWrite.ToPacket(TempPacket);
            BuildCommand(WriteBuffer, WRITE_EPROM_CMD, Identification.DeviceID);

            Array.Copy(TempPacket, 0, WriteBuffer, HEADER_LENGTH, PacketLen);
            WriteBuffer[(Int32)MessageOffsets.MSG_LENGTH + 1] = PacketLen;      //Retro fit the correct MsgLength

            Result = MyDevice.Write(WriteBuffer);

            //See if the command was submitted correctly before setting up to retrieve the response
            if (!Result)
            {
                _lastErrorCode = 0x286;
                _lastErrorStr = "WriteFlash - Write EEPROM command send failure";
                return false;
            }
            //...	otherwise, get the response
            Response = GetResponse(_responseWaitMS);

            //See if the command was executed and a response was returned
            if (Response != 0)
            {
                if ((Response != WRITE_EPROM_CMD) && (Response != DEVICE_NAK))
                {
                    _lastErrorCode = 0x186;
                    _lastErrorStr = "Device response is '" + Response.ToString() + "'; '0x86' or NAK expected";
                    Result = false;
                }
            }
            else    //Otherwise, if there was a time out condition reading the response, report error
            {
                Result = false;
                _lastErrorCode = 0x486;
                _lastErrorStr = "WriteFlash - Write EPROM response read failure";
            }
            return Result;
        }

        /// <summary>
        /// Returns the paths of every device matching the hex VID and PID, in the order
        /// HidDevices.Enumerate gives; an empty array means none were found.
        /// </summary>
        public static String[] GetDeviceList(String searchVendorID, String searchProductID)
        {
            List<String> list = new List<String>();
            Int32 VID = Convert.ToInt32("0x" + searchVendorID, 16);
            Int32 PID = Convert.ToInt32("0x" + searchProductID, 16);
            HidDevice[] Devices = HidDevices.Enumerate(VID, PID);
            foreach (HidDevice device in Devices)
            {
                list.Add(device.DevicePath);
            }
            return list.ToArray();

        }

        /// <summary>
        /// The packet is two byte fields followed by the Offset, Filter, CCDFLimit and scale values
        /// in the binary sizes of their Configuration types, all little-endian. The length returned
        /// is the stream position and must fit in the 60-byte data area.
        /// </summary>
        private Byte BuildConfigCommand(Byte[] buffer)
        {
            Byte lSize = 0;
            MemoryStream Stream = new MemoryStream(buffer);
            BinaryWriter Writer = new BinaryWriter(Stream);

            Writer.Write((Byte)Configuration.Measurement);
            Writer.Write(Configuration.Offset);
            Writer.Write(Configuration.Filter);
            Writer.Write((Byte)Configuration.Units);
            Writer.Write(Configuration.CCDFLimit);
            Writer.Write(Configuration.ForwardScale);
            Writer.Write(Configuration.ReflectedScale);
            lSize = (byte)Stream.Position;
            Writer.Close();

            return lSize;

        }

        private Boolean ParseIdentificationBuffer(ref IdentificationData identity, Byte[] buffer)
        {
            Int32 I;
            Byte DataLen = 0;
            Byte[] TempBuf = new Byte[DATA_PACKET_LENGTH];

            MemoryStream Stream = new MemoryStream(buffer);
            BinaryReader Reader = new BinaryReader(Stream);

            //Cleanup bytes we're not interested in
            Reader.ReadByte();
            Reader.ReadByte();

            TempBuf = Reader.ReadBytes(DEVICE_ID_LEN);
            identity.DeviceID = Encoding.ASCII.GetString(TempBuf, 0, DEVICE_ID_LEN);
            DataLen = Reader.ReadByte();

            //Read in VersionDate field
            TempBuf = Reader.ReadBytes(VERSION_DATE_LEN);
            identity.VersionDate = Encoding.ASCII.GetString(TempBuf, 0, VERSION_DATE_LEN);

            //Read in VersionID field
            TempBuf = Reader.ReadBytes(VERSION_ID_LEN);
            identity.VersionID = Encoding.ASCII.GetString(TempBuf, 0, VERSION_ID_LEN);

            //Read in serial number field
            TempBuf = Reader.ReadBytes(SERIAL_NUMBER_LEN);
            identity.SerialNumber = Encoding.ASCII.GetString(TempBuf, 0, SERIAL_NUMBER_LEN);

            //Read in Device Type field, if there is one...
            I = DataLen - VERSION_DATE_LEN - VERSION_ID_LEN - SERIAL_NUMBER_LEN;
            if (I > 0)
            {
                TempBuf = Reader.ReadBytes(I);
                identity.DeviceType = Encoding.ASCII.GetString(TempBuf, 0, I);
            }

            Reader.Close();

            return true;

        }

        private Boolean ParseSensorDataBuffer(ref SensorData data, PowerUnits units, Byte[] Buffer)
        {
            int I;
            Byte[] TempBuf = new Byte[DATA_PACKET_LENGTH];

            MemoryStream Stream = new MemoryStream(Buffer);
            BinaryReader Reader = new BinaryReader(Stream);

            // The header is skipped; this also reassigns TempBuf to a 5-byte array, and TempBuf[0]
            // below only discards a padding byte.
            TempBuf = Reader.ReadBytes(HEADER_LENGTH);

            // In raw mode the data holds integer A/D counts at fixed positions: a blank word, then
            // temperature, forward and reflected counts, six blank words, then the peak counts.
            // Other units are read as a run of floats.
            if (units == PowerUnits.UNITS_Raw)
            {
            data.Measurement = (MeasurementTypes)Reader.ReadByte();

            data.Units = (PowerUnits)Reader.ReadByte();
            data.Flags = Reader.ReadByte();
            TempBuf[0] = Reader.ReadByte();

            Reader.ReadInt32();       //Read blank data

            data.TemperatureAD = Reader.ReadInt32();
            data.ForwardAD = Reader.ReadInt32();
            data.ReflectedAD = Reader.ReadInt32();

            for (I = 0; I < 6; I++)
                Reader.ReadInt32();       //Read blank data
            
            data.PositivePeakAD = Reader.ReadInt32();
            data.NegativePeakAD = Reader.ReadInt32();
            
            }
            else
            {
                data.Measurement = (MeasurementTypes)Reader.ReadByte();
                data.Units = (PowerUnits)Reader.ReadByte();
                data.Flags = Reader.ReadByte();
                TempBuf[0] = Reader.ReadByte();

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

            return true;
        }
    }
}

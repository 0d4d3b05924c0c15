namespace TaldaRia
{
    using System;
    using System.IO;
    using System.Threading;
    using System.Text.RegularExpressions;
    using System.Globalization;
 
    /// <summary>
    /// Measurement types supported by this device.
    /// </summary>
    public enum MeasurementTypes
    {
        /// <summary>
        /// The numeric value of each member goes into the G command and is parsed back from data
        /// replies as hex, so the order of the members must not change.
        /// </summary>
        TYPE_NONE,      // 0
        TYPE_AVERAGE,
        TYPE_PEAK,
        TYPE_BURST,
        TYPE_CREST,
        TYPE_CCDF,
        TYPE_AVG_PEAK,
        TYPE_AVG_DPM,
        TYPE_DPM,
        TYPE_AVG_43,
        TYPE_PEAK_43,
        TYPE_PEAK_AVG_43,
    }

    /// <summary>
    /// Unit of measurements supported by this device.
    /// </summary>
    public enum PowerUnits
    {
        /// <summary>
        /// As with measurement types, these values are sent in the G command and read back as hex;
        /// for example "B" is 11, UNITS_AUTO_W.
        /// </summary>
        UNITS_NONE,    // 0
        UNITS_DB,
        UNITS_RHO,
        UNITS_VSWR,
        UNITS_R,
        UNITS_RL,
        UNITS_DBM,
        UNITS_uW,
        UNITS_mW,
        UNITS_W,
        UNITS_kW,
        UNITS_AUTO_W,  // 11
        UNITS_mHz,
        UNITS_kHz,
        UNITS_Raw,
    }

    /// <summary>
    /// Calibration states of the device
    /// </summary>
    public enum CalibrationStatus : byte
    {
        NotCalibrated = 0,
        Calibrated = 0x1,
        /// <summary>
        /// The driver itself sets NAK when the status command could not be sent, when no reply
        /// arrived, or when the reply did not start with 'F'.
        /// </summary>
        NAK = 0xFF
    }

    /// <summary>
    /// Zero Calibration states of the device
    /// </summary>
    public enum ZeroCalibrationStatus : byte
    {
        Pass = 0,
        Fail = 0x01,
        Over = 0x02,
        Timeout = 0x03,
        NAK = 0xFF
    }

    /// <summary>
    /// Class to describe and control a USB HID set PowerMeter.
    /// </summary>
    public class GalvoRo : PowerSensor
    {
        #region Constants

        // Command and Control Constants
        private const string PRODUCT_ID = "5012";

        // Executable Command Bytes
        private const byte SERNUM_CMD = (byte)'S';

        // Command Error Codes
        private const byte SUBMIT_ERR = 0xF0;
        private const byte DEVICE_NAK = 0xFF;

        // These Error States are specific to Device I/O Processing

        // Error States - Device Condition
        private const int NO_DEVICE = 0x100;
        /// <summary>
        /// Error codes combine a condition value with the command letter. For example, SEND_FAIL +
        /// 'I' = 0x200 + 0x49 = 0x249.
        /// </summary>
        private const int SEND_FAIL = 0x0200;
        private const int READ_FAIL = 0x0400;
        private const int POLL_FAIL = 0x0800;
        private const int RESPONSE_MISMATCH = 0x0100;

        // Error States - Device Mode Condition
        private const int MODE_MISMATCH = 0x0200;
        private const int BUFFER_EMPTY = 0x0400;
        private const int BUFFER_FULL = 0x0800;

        // Status states
        private const int DEVICE_CONNECTED = 0x1000;
        private const int DEVICE_REMOVED = 0x2000;
        #endregion // Constants

        #region Global Variables
        private EldeVoWrapper _device;
        private System.Globalization.CultureInfo _dataCulture;
        #endregion // Global Variables


        #region Constructor

        /// <summary>
        /// Setup Control variables.
        /// </summary>
        public GalvoRo()
        {
            // The reader thread comes from the base class. Only FindDevice starts it.
            _readerThread.Name = "5012 ReadAndQueue";
            _device = new EldeVoWrapper();

            // A fixed en-US culture keeps '.' as the decimal separator in the numbers sent and
            // parsed, whatever the machine's locale is.
            _dataCulture = new System.Globalization.CultureInfo("en-US");
        }
        #endregion // Constructor

        #region Standard Methods
        /// <summary>
        /// Overrides the base to perform device specific disconnect requirements
        /// </summary>
        public override void Disconnect()
        {
            if (_isConnected)
            {
                // The flag is cleared first so the reader loop exits at its next check.
                // StopDataStream still runs while the native handle is open.
                _isConnected = false;
                StopDataStream();
                // Waits one poll interval plus one response wait before closing the handle. A
                // reader iteration already in progress gets that long to finish.
                Thread.Sleep(_responseWaitMS + _pollIntervalMS);    // Give the reader thread a chance to finish
                _device.disconnectDevice();
                // Drops any replies left in the queue so that a later connection starts with an
                // empty queue.
                _responseBuffer.Clear();
            }        
        }

        /// <summary>
        /// Overrides the base to perform device specific access requirements
        /// </summary>
        /// <returns></returns>
        public override byte ReadDevice()
        {
            byte responseCode = 0;

            // Peek leaves the reply queued. The I, D and T branches remove it through
            // GetResponse(0). Ignored letters stay queued for the command method that is waiting
            // for them.
            ResponseQueue.Response response = _responseBuffer.PeekResponse();
            if (response.ResponseID != -1)
            {
                // The first character selects the handler. A zero character returns 0 without
                // handling the reply.
                responseCode = (byte)response.StringBuffer[0];
                if (0 != responseCode)
                {
                    switch (responseCode)
                    {
                        // Ignored response strings
                        case (byte)'E':
                        case (byte)'F':
                        case (byte)'G':
                        case (byte)'H':
                        case (byte)'Z':
                            break;

                        case (byte)'I':
                            ParseIdentificationBuffer(ref Identification, GetResponse(0));
                            break;

                        case (byte)'D':
                        case (byte)'T':
                            ParseSensorDataBuffer(ref Data, GetResponse(0));
                            break;
                    }
                }
            }
            // Returns 0 when the queue is empty, because the response code keeps its initial
            // value.
            return responseCode;
        }

        /// <summary>
        /// Gets data from the device until disconnected and pushes responces into the ResponseBuffer queue.
        /// This should only ever get called by the Reader thread.
        /// </summary>
        protected override void ReadAndQueue( )
        {
            int type = 0;
            bool isValid = true;
            while(_isConnected)
            {
                // Sleeping before each read paces the polling. The loop condition is checked only
                // once per pass.
                Thread.Sleep(_pollIntervalMS);

                string tempResponse = "";

                if( _device.readData(ref tempResponse) )
                {
                    // Check that it is valid
                    byte[] response = StringToByteBuffer(tempResponse);
                    // Reset on each reply so that the type and validity of the previous reply do
                    // not carry over.
                    type = 0;
                    isValid = true;
                    // Identity replies begin with a product number, not a command letter, so they
                    // are recognised by pattern, for example "5012,01ABC1234,V1.0". A match is
                    // queued as type 0 without any letter check.
                    if( !Regex.Match( tempResponse, "^50[0-9][0-9],[0-9][0-9][A-Z][A-Z][A-Z][0-9][0-9][0-9][0-9],V.*$" ).Success ) // check for id string
                    {
                        // readData never returns an empty line, so index 0 always exists here.
                        switch( response[0] )
                        {
                            case (byte)'D':
                            case (byte)'F':
                            case (byte)'S':
                            case (byte)'T':
                            case (byte)'Z':
                                break;

                            case (byte)'G':
                            case (byte)'U':
                                // G and U replies are queued as type 1. Every other accepted reply
                                // is queued as type 0.
                                type = 1;
                                break;

                            case (byte)'E':
                            default:
                                // 'E' replies and any unlisted first letter are dropped and never
                                // reach the queue.
                                isValid = false;
                                break;
                        }
                    }
                    
                    if (isValid)
                    {
                        _responseBuffer.AddResponse(tempResponse, type);
                    }
                }
            }
        }

        /// <summary>
        /// Attempts to make a connection to a HID device and set up a thread to get the data.
        /// </summary>
        /// <param name="devicePath">Path of the device from DeviceList</param>
        /// <returns></returns>
        public override bool FindDevice(string devicePath) 
        {
            if (_isConnected)
            {
                _lastErrorCode = DEVICE_CONNECTED + 'C';
                _lastErrorStr = "FindDevice - already connected";
                return false;
            }

            // Open the device
            _isConnected = _device.connectDevice(devicePath);
            if (!_isConnected)
            {
                _lastErrorCode = NO_DEVICE + 'C';
                _lastErrorStr = "FindDevice - connectDevice returns FALSE";
                return _isConnected;
            }
            
            Identification.VendorID = PowerSensor.VENDOR_ID;
            Identification.ProductID = PRODUCT_ID;
            Identification.DevicePathname = devicePath;

            // Starts the thread that reads continually from the device    
            if (_readerThread.ThreadState == System.Threading.ThreadState.Unstarted)
            {
                // For the first usage
                _readerThread.Start();
            }
            else if (_readerThread.ThreadState == System.Threading.ThreadState.Stopped)
            {
                // restart the thred after a disconnect
                _readerThread = new Thread(new ThreadStart(ReadAndQueue));
                // A stopped Thread cannot be started again, so a new one is created after a
                // disconnect. A thread that is still running is left untouched.
                _readerThread.Name = "5012 ReadAndQueue";
                _readerThread.Start();
            }

            return _isConnected;
        }

        /// <summary>
        /// This command causes the device to report its product name, firmware date and revision level.
        /// </summary>
        /// <returns></returns>
        public override bool Interrogate()
        {
            bool result = true;

            if (!_isConnected)
            {
                return false;
            }

            // Each command is a single letter ended by CR LF.
            if (!_device.writeData('I' + "\r\n" ))
            {
                // Interrogation command send failure
                _lastErrorCode = SEND_FAIL + 'I';
                _lastErrorStr = "Interrogate - Interrogation command send failure";
                return false;
            }

            // The reply is taken from the front of the queue after a fixed wait. It is not matched
            // to this command, so an older queued reply may be read instead.
            string text = GetResponse(_responseWaitMS);
            if (text != null)
            {
                try
                {
                    // A valid identity reply has exactly three comma-separated fields. It is
                    // compared against the DeviceType stored by an earlier identification.
                    if ((text.Length > 0) && (text.Split(',').Length == 3))
                    {
                        result = text.StartsWith(Identification.DeviceType);
                    }
                    else
                    {
                        // Received unexpected response string for I
                        _lastErrorCode = READ_FAIL + 'I';
                        _lastErrorStr = "Interrogate - Command failed";
                        result = false;
                    }
                }
                catch
                {
                    result = false;
                    _lastErrorCode = READ_FAIL + 'I';
                    _lastErrorStr = "Interrogate - Interrogation response read failure";
                }
            }
            else
            {
                result = false;
                _lastErrorCode = READ_FAIL + 'I';
                _lastErrorStr = "Interrogate - Interrogation response read failure";
            }

            return result;
        }

        /// <summary>
        /// Send the configure Command.
        /// </summary>
        /// <param name="Response">Returns code indicating success or failure</param>
        /// <returns></returns>
        public override bool ConfigureDevice(ref byte Response)
        {
            bool result = true;

            string text = null;

            if (!_device.writeData(BuildConfigCommand()))
            {
                // Configure command send failure
                _lastErrorCode = SEND_FAIL + 'G';
                _lastErrorStr = "ConfigureDevice - Configure command send failure";
                return false;
            }

            text = GetResponse(_responseWaitMS);
            if (text != null)
            {
                try
                {
                    if (text[0] != 'G')
                    {
                        // Received unexpected response string for G
                        _lastErrorCode = RESPONSE_MISMATCH + 'G';
                        _lastErrorStr = "ConfigureDevice - Device response is '" + text + "'";
                        result = false;
                    }
                    else
                    {
                        // The third field carries the acknowledgement. A reply with fewer fields
                        // throws here and ends in the catch block.
                        if (text.Split(',')[2].Trim().Equals("NAK"))
                        {
                            _lastErrorCode = READ_FAIL + 'G';
                            _lastErrorStr = "ConfigureDevice - Command failed";
                            result = false;
                        }
                    }

                    // Return the command marker of the configure command
                    Response = (byte)'G';

                }
                catch
                {
                    _lastErrorCode = READ_FAIL + 'G';
                    _lastErrorStr = "ConfigureDevice - Configuration response read failure";
                    result = false;
                }
            }
            else
            {
                _lastErrorCode = READ_FAIL + 'G';
                _lastErrorStr = "ConfigureDevice - Configuration response read failure";
                result = false;
            }
            return result;
        }

        /// <summary>
        /// Start the autosample data capture and processing.
        /// </summary>
        /// <returns></returns>
        public override bool StartDataStream()
        {
            bool result = true;

            string text = null;

            result = _device.writeData('D' + "\r\n");
            if (!result)
            {
                // Start Data Stream command send failure
                _lastErrorCode = SEND_FAIL + 'D';
                _lastErrorStr = "StartDataStream - Start Data command send failure";
                return false;
            }

            text = GetResponse(_responseWaitMS);
            if (text != null)
            {
                // test response
                if ((text[0] != 'D') && (text[0] != DEVICE_NAK))
                {
                    // Received unexpected response string for D
                    _lastErrorCode = RESPONSE_MISMATCH + 'D';
                    _lastErrorStr = "Device response is '" + text + "'";
                    result = false;
                }
            }
            else
            {
                result = false;
                _lastErrorCode = READ_FAIL + 'D';
                _lastErrorStr = "StartDataStream - Start Data Stream response read failure";
            }
            return result;
        }

        /// <summary>
        /// Stop the autosample data stream.
        /// </summary>
        /// <returns></returns>
        public override bool StopDataStream()
        {
            bool result = false;

            string text = null;

            // The queue is cleared before U is sent, so earlier stream data cannot be taken as the
            // reply.
            _responseBuffer.Clear(); // purge alnything that came in after the data stream stopped

            result = _device.writeData('U' + "\r\n");
            if (!result)
            {
                // Stop Data Stream command send failure
                _lastErrorCode = SEND_FAIL + 'U';
                _lastErrorStr = "StopDataStream - Stop Data command send failure";
                return false;
            }

            text = GetResponse(_responseWaitMS);
            if (text != null)
            {
                // Non-U replies are discarded one at a time, with another full wait before each,
                // until a U arrives or the queue runs empty.
                do
                {
                    if (text[0] == 'U')
                    {
                        result = true;
                        // This is the success command - strip off additional responses in the buffer. device could spit UG or UUU
                        _responseBuffer.Clear();
                        break;
                    }
                    else
                    {
                        // pass additional responses along - could be UUU, wait for device
                        text = GetResponse(_responseWaitMS);
                    }
                } while (text != null);
            }
            else
            {
                // Stop Data Stream response read failure
                _lastErrorCode = READ_FAIL + 'U';
                _lastErrorStr = "StopDataStream - Stop Data Stream response read failure";
                return false;
            }

            // Reached when the queue emptied without a U reply.
            if (!result)
            {
                _lastErrorCode = RESPONSE_MISMATCH + 'U';
                _lastErrorStr = "Data Stop Command - ACK or NAK of command not received";
                result = false;
            }
            return result;
        }


        /// <summary>
        /// This command causes the device to report its product name, firmware date and revision level and initializes
        /// the commonly used communication setup. It also reads the device serial number.
        /// </summary>
        /// <param name="devicePath">Path of device from GetDeviceList method</param>
        /// <returns></returns>
        public override bool FindAndIdentify(string devicePath)
        {
            bool result = true;
            string text = null;

            // Open the device
            if( _isConnected)
            {
                _lastErrorCode = DEVICE_CONNECTED + 'C';
                _lastErrorStr = "FindAndIdentify - already connected";
                return false;
            }

            // FindDevice sets _isConnected itself; it is assigned here again with the same value.
            _isConnected = FindDevice(devicePath);

            if (!_isConnected)
            {
                return false;
            }

            // Get the device info
            result = _device.writeData("I\r\n");
            if (!result)
            {
                // Interrogation command send failure
                _lastErrorCode = SEND_FAIL + 'I';
                _lastErrorStr = "FindAndIdentify - Interrogation command send failure";
                return false;
            }

            text = GetResponse(_responseWaitMS);
            if (text != null)
            {
                if (!ParseIdentificationBuffer(ref Identification, text))
                {
                    // Received unexpected response string for I
                    _lastErrorCode = RESPONSE_MISMATCH + 'I';
                    _lastErrorStr = "Device response is '" + text + "'";
                    result = false;
                }
            }
            else
            {
                result = false;
                _lastErrorCode = READ_FAIL + 'I';
                _lastErrorStr = "FindAndIdentify - Identity response read failure";
            }

            // The serial number is requested even when identification failed. Its result does not
            // affect the return value.
            GetSerialNumber();
            return result;
        }


        /// <summary>
        /// Start Zero Calibration on the sensor.
        /// </summary>
        /// <returns></returns>
        public override bool StartZeroCalibration()
        {
            bool result = true;

            // The Z reply is not read here. The reader thread queues it, and
            // GetZeroCalibrationStatus or ReadDevice picks it up later.
            result = _device.writeData('Z' + "\r\n");
            if (!result)
            {
                // Zero Calibration command send failure
                _lastErrorCode = SEND_FAIL + 'Z';
                _lastErrorStr = "StartZeroCalibration - Zero Calibration command send failure";
                return false;
            }
            // Data collection and processing is now in background thread. 

            return result;
        }


        /// <summary>
        /// Imcludes code for calling device specific calibration status
        /// </summary>
        /// <param name="status"></param>
        /// <returns></returns>
        public override bool GetCalibrationStatus(ref CalibrationStatus status)
        {
            string text = null;
            bool result = true;

            if (!_device.writeData('F' + "\r\n"))
            {
                // Calibration status command send failure
                _lastErrorCode = SEND_FAIL + 'F';
                _lastErrorStr = "GetCalibrationStatus - Calibration status command send failure";
                status = CalibrationStatus.NAK;
                return false;
            }

            text =  GetResponse(_responseWaitMS);
            if (text != null)
            {
                if (text[0] != 'F')
                {
                    // Received unexpected response string for F
                    _lastErrorCode = RESPONSE_MISMATCH + 'F';
                    _lastErrorStr = "GetCalibrationStatus - Device response is '" + text + "'";
                    status = CalibrationStatus.NAK;
                }
                else
                {
                    // A second field of "ACK" means Calibrated; any other value means
                    // NotCalibrated.
                    status = text.Split(',')[1].Trim().Equals("ACK") ? CalibrationStatus.Calibrated : CalibrationStatus.NotCalibrated;
                    // CalStatus is updated only when the reply starts with 'F'.
                    CalStatus = status;
                }
            }
            else
            {
                // Calibration status response read failure

                _lastErrorCode = READ_FAIL + 'F';
                _lastErrorStr = "GetCalibrationStatus - Calibration status response read failure";
                status = CalibrationStatus.NAK;
                result = false;
            }
            return result;
        }   


        /// <summary>
        /// Gets the zero calibration status from the device.
        /// </summary>
        /// <param name="status"></param>
        /// <returns></returns>
        public override bool GetZeroCalibrationStatus(ref ZeroCalibrationStatus status)
        {
            bool result = true;
            string text = null;

            // There is no wait here, so the Z reply must already be in the queue when this is
            // called.
            text = GetResponse(0);
            if (text != null)
            {
                if (text[0] != 'Z')
                {
                    // Received unexpected response string for Z
                    _lastErrorCode = RESPONSE_MISMATCH + 'Z';
                    _lastErrorStr = "GetZeroCalibrationStatus - Device response is '" + text + "'";
                    status = ZeroCalibrationStatus.NAK;
                    result = false;
                }
                else
                {
                    byte code;
                    string[] fields = text.Split(',');
                    if ((fields.Length > 1) && byte.TryParse(fields[1].Trim(), NumberStyles.HexNumber, _dataCulture, out code))
                    {
                        status = (ZeroCalibrationStatus)code;
                    }
                    else
                    {
                        _lastErrorCode = READ_FAIL + 'Z';
                        _lastErrorStr = "GetZeroCalibrationStatus - Device response is '" + text + "'";
                        status = ZeroCalibrationStatus.NAK;
                        result = false;
                    }
                }
            }
            else
            {
                // Zero calibration response read failure
                _lastErrorCode = READ_FAIL + 'Z';
                _lastErrorStr = "GetZeroCalibrationStatus - Zero calibration response read failure";
                status = ZeroCalibrationStatus.NAK;
                result = false;
            }

            return result;
        }


        /// <summary>
        /// Gets a set of data from the device.
        /// </summary>
        /// <returns></returns>
        public override bool ReadDataOnce()
        {
            bool result = true;  
            string text = null;

            result = _device.writeData('T' + "\r\n");
            if (!result)
            {
                // Test command send failure
                _lastErrorCode = SEND_FAIL + 'T';
                _lastErrorStr = "ReadDataOnce - Data request command send failure";
                return false;
            }

            text = GetResponse(_responseWaitMS);
            if( text != null )
            {
                if (text[0] == 'T')
                {
                    ParseSensorDataBuffer(ref Data, text);
                }
                else
                {
                    // Received unexpected response string for T
                    _lastErrorCode = RESPONSE_MISMATCH + 'T';
                    _lastErrorStr = "ReadDataOnce - Device response is '" + text + "'";
                    result = false;
                }
            }   
            else
            {
                result = false;
                // Test response read failure
                _lastErrorCode = READ_FAIL + 'T';
                _lastErrorStr = "ReadDataOnce - Data response read failure";
            }
            return result;
        }

        #endregion // Standard Methods

        #region Support Methods

        /// <summary>
        /// Sends command to device and parses the response.
        /// </summary>
        /// <returns></returns>
        private bool GetSerialNumber()
        {
            bool result = true;
            
            string text = null;

            result = _device.writeData( ((char)SERNUM_CMD) + "\r\n");
            if (!result)
            {
                // Get Serial Number command send failure
                _lastErrorCode = SEND_FAIL + 'S';
                _lastErrorStr = "GetSerialNumber - Get Serial Number command send failure";
                return false;
            }

            text = GetResponse(_responseWaitMS);
            if (text != null)
            {
                if (text[0] != 'S')
                {
                    // Received unexpected response string for S
                    _lastErrorCode = RESPONSE_MISMATCH + 'S';
                    _lastErrorStr = "Device response is '" + text + "'";
                    result = false;
                }
                // The serial number is taken from the second field even when the first letter is
                // not 'S'.
                Identification.SerialNumber = text.Split(',')[1].Trim();
            }   
            else
            {
                result = false;
                // Get Serial Number response read failure
                _lastErrorCode = READ_FAIL + 'S';
                _lastErrorStr = "GetSerialNumber - Get Serial Number response read failure";
            }
            return result;
        }

        /// <summary>
        /// Retreives data from the buffer. May wait for delayTime before looking.
        /// </summary>
        /// <param name="delayTime"></param>
        /// <returns></returns>
        private string GetResponse(int delayTime)
        {
            // A zero or negative delay skips the sleep and checks the queue immediately.
            if (delayTime > 0)
            {
                Thread.Sleep(delayTime);
            }
            
            ResponseQueue.Response response = _responseBuffer.GetNextResponse();

            // A ResponseID of -1 marks an empty queue.
            if (response.ResponseID == -1)
            {
                return null;
            }
            return response.StringBuffer;
        }

        /// <summary>
        /// Passes the configuraton to the device.
        /// </summary>
        /// <returns></returns>
        private string BuildConfigCommand()
        {
            // Build command
            // With Measurement TYPE_AVERAGE, Offset 1.5, Filter 0.25, Units UNITS_DBM and
            // CCDFLimit 0, this builds "G,1,1.50000e+00,2.50000e-01,6,0.00000e+00 \r\n". Note the
            // space before CR LF.
            return string.Format("{0},{1},{2},{3},{4},{5} \r\n", "G", // G = configuration command
                    (int)Configuration.Measurement,
                    string.Format(_dataCulture, "{0:0.00000e+00}", Configuration.Offset),
                    string.Format(_dataCulture, "{0:0.00000e+00}", Configuration.Filter),
                    (int)Configuration.Units,
                    string.Format(_dataCulture, "{0:0.00000e+00}", Configuration.CCDFLimit));
        }

        /// <summary>
        /// Parses an indentification string from the device.
        /// </summary>
        /// <param name="identity"></param>
        /// <param name="bufferString"></param>
        /// <returns></returns>
        private bool ParseIdentificationBuffer(ref IdentificationData identity, string bufferString)
        {
            bool result = true;
            try
            {
                // ProductID and DeviceType both take the first field. If a field is missing, the
                // fields assigned before it keep their new values and the method returns false.
                identity.ProductID = bufferString.Split(',')[0].Trim();
                identity.DeviceType = bufferString.Split(',')[0].Trim();
                identity.VersionDate = bufferString.Split(',')[1].Trim();
                identity.VersionID = bufferString.Split(',')[2].Trim();
            }
            catch
            {
                result = false;
            }
            return result;
        }

        /// <summary>
        /// Parses a number string from the device.
        /// </summary>
        /// <param name="numberString"></param>
        /// <returns></returns>
        private float ParseData(string numberString)
        {
            float value = 0;

            if (string.IsNullOrEmpty(numberString))
            {
                // A null or empty field reads as 0 rather than failing.
                return value;
            }

            // Tries the fixed en-US culture with any number style first, then falls back to the
            // current culture's default parsing.
            if (!float.TryParse(numberString.Trim(), NumberStyles.Any, _dataCulture, out value))
            {
                if (!float.TryParse(numberString.Trim(), out value))
                {
                    // When called from ParseSensorDataBuffer, this exception is caught there and
                    // becomes a false result.
                    throw new ArgumentException("Invalid input format");
                }
            }

            return value;
        }
        

        /// <summary>
        /// This method parses through the device data string and puts each data element into its
        /// storage slot in the sensor data structure that belongs to the function caller.
        /// </summary>  
        private bool ParseSensorDataBuffer(ref SensorData data, string bufferString)
        {
            bool result = true;
            try
            {
                //extract the data values from the T command
                string[] tokens = bufferString.Split(',');
                // Field 0 is the command letter; fields 1 to 11 are at fixed positions. A reply
                // with fewer than 12 fields stops at the first missing one, with the earlier
                // values already stored in data.
                data.Burst = ParseData(tokens[1].Trim());
                data.Temperature = ParseData(tokens[2].Trim());
                data.ForwardPower = ParseData(tokens[3].Trim());
                data.ReflectedPower = ParseData(tokens[4].Trim());
                data.PeakPower = ParseData(tokens[5].Trim());
                data.Filter = ParseData(tokens[6].Trim());
                // Measurement and units are hex with no prefix. For example, "A" is 10,
                // TYPE_PEAK_43.
                data.Measurement = (MeasurementTypes)int.Parse(tokens[7].Trim(), System.Globalization.NumberStyles.AllowHexSpecifier);
                data.Units = (PowerUnits)int.Parse(tokens[8].Trim(), System.Globalization.NumberStyles.AllowHexSpecifier);
                data.CCDF = ParseData(tokens[9].Trim());
                data.Crest = ParseData(tokens[10].Trim());
                data.DutyCycle = ParseData(tokens[11].Trim());

                // mask the error related on data type
                if (data.Measurement == MeasurementTypes.TYPE_CCDF)
                {
                    // In CCDF mode, burst and duty cycle are zeroed. In every other mode, CCDF is
                    // zeroed.
                    data.Burst = 0;
                    data.DutyCycle = 0;
                }
                else
                {
                    data.CCDF = 0;
                }


            }
            catch
            {
                result = false;
            }

            return result;
        }


        /// <summary>
        /// Finds what USB devices are connected to the system.
        /// </summary>
        /// <returns>List of device names.</returns>
        public static string[] GetDeviceList()
        {
            return EldeVoWrapper.GetDeviceList();
        } 

        #endregion // Support Methods
    }
}

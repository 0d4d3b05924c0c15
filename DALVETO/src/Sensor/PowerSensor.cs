/*
 * Wraps a TaldaRia.PowerSensor device in a sensor object that connects, configures,
 * zero-calibrates and reads power measurements, and turns the device's raw data into SensorRecord
 * values. One background monitor thread at a time either streams records into a shared queue or
 * polls for the end of a zero calibration, and the volatile _monitorEnabled flag both starts and
 * stops that loop. While a monitor runs, the connect, calibration-status, zero-calibration and
 * stream-start calls refuse with NAK or false. A WMI watcher on system configuration changes
 * re-checks whether the device is still enumerated and reconnects or disconnects to match. A
 * static lookup finds device paths by calling a driver-class method through reflection.
 */
using TaldaRia;
using System;
using System.Diagnostics;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Threading;
using System.Management;
using System.Reflection;

namespace DALVETO.Sensor
{
	public abstract class PowerSensor
	{
		#region PowerSensor Interface
		/// <summary>
		/// GetCalibrationStatus casts the device's status into this enum by number, and NAK holds
		/// the same value as DEVICE_NAK, which is the status's starting value.
		/// </summary>
		public enum CalibrationStatus : byte
		{
			NotCalibrated	=	0,
			Calibrated		=	1,
			NAK				=	255
		}

		public enum ConnectionStatus
		{
			Connected		=	0,
			Disconnected	=	1
		}

		public delegate void ConnectionStatusChangedEventHandler(PowerSensor sensor, ConnectionStatus status);

		/// <summary>
		/// SendConfiguration casts these values to TaldaRia.MeasurementTypes and
		/// TransformSensorData casts device values back, so each number must mean the same thing on
		/// both sides.
		/// </summary>
		public enum MeasurementType
		{
			None			=	0,
			Average			=	1,
			Peak			=	2,
			Burst			=	3,
			Crest			=	4,
			CCDF			=	5,
			AveragePeak		=	6,
			AverageDPM		=	7,
			DPM				=	8,
			Average43		=	9,
			Peak43			=	10,
			PeakAverage43	=	11,
		}

		/// <summary>
		/// These numbers go to and come back from TaldaRia.PowerUnits by plain casts in
		/// SendConfiguration and TransformSensorData.
		/// </summary>
		public enum PowerUnits
		{
			None			=	0,
			dB				=	1,
			Rho				=	2,
			VSWR			=	3,
			Reflectance		=	4,
			ReturnLoss		=	5,
			dBm				=	6,
			uW				=	7,
			mW				=	8,
			W				=	9,
			kW				=	10,
			Auto			=	11,
			mHz				=	12,
			kHz				=	13,
			Raw				=	14
		}

		/// <summary>
		/// The command methods return NAK while a monitor thread is running or when the
		/// configuration reply is not CONFIG_COMMAND, and Failed when the device call returns
		/// false.
		/// </summary>
		public enum ResponseStatus : byte
		{
			Success			=	0x00,
			Failed			=	0x01,
			NAK				=	0xFF
		}

		public delegate void ZeroCalibrationCompleteEventHandler(PowerSensor sensor, ZeroCalibrationStatus status);
		
		/// <summary>
		/// ZeroCalibrationMonitor reports Pass or Timeout. Its starting value is NAK, which is
		/// reported only if the loop exits with the monitor still enabled, for example when the
		/// flag was clear at entry.
		/// </summary>
		public enum ZeroCalibrationStatus : byte
		{
			Pass			=	0x00,
			Fail			=	0x01,
			Over			=	0x02,
			Timeout			=	0x03,
			NAK				=	0xFF,
		}
		#endregion

		#region PowerSensor Members
		/// <summary>
		/// The default deadline is 1800000 ms, which is 30 minutes. ZeroCalibrate passes it to the
		/// monitor thread as that thread's argument.
		/// </summary>
		protected const Int32 ZERO_CALIBRATION_TIMEOUT		=	1800000;	// ms
		/// <summary>
		/// This is the sleep between zero-calibration polls, and also between checks while waiting
		/// for an old monitor thread to exit.
		/// </summary>
		protected const Int32 RESPONSE_WAIT_MILLISECONDS	=	100;		// ms
		protected const Byte DEVICE_NAK						=	0xFF;		// Device NAK response

		/// <summary>
		/// These are byte codes compared with device replies. DataStreamMonitor switches on
		/// ReadDevice's result, and SendConfiguration expects CONFIG_COMMAND echoed back.
		/// </summary>
		protected enum SensorCommand : byte
		{
			UNKNOWN_COMMAND					=	0x00,
			CONNECT_COMMAND					=	0x43,
			IDENTITY_COMMAND				=	0x49,
			CALIBRATION_STATUS_COMMAND		=	0x46,
			CONFIG_COMMAND					=	0x47,
			ZERO_CALIBRATION_COMMAND		=	0x5A,
			DATA_START_COMMAND				=	0x44,
			DATA_STOP_COMMAND				=	0x55,
			DATA_ONCE_COMMAND				=	0x54
		}

		public event ZeroCalibrationCompleteEventHandler ZeroCalibrationComplete;
		public event ConnectionStatusChangedEventHandler ConnectionStatusChanged;

		/// <summary>
		/// This is the thread body for RegisterSensorMonitor. The timeout reaches it boxed as an
		/// object.
		/// </summary>
		protected delegate void SensorMonitorDelegate(Object argument);
		#endregion

		#region PowerSensor Internals
		protected string						_devicePath;
		protected string						_sensorType;
		protected Thread						_monitorThread;
		/// <summary>
		/// The flag is volatile because other threads write it while the monitor thread reads it.
		/// Clearing it ends the running monitor loop at its next check.
		/// </summary>
		protected volatile bool					_monitorEnabled;
		protected bool							_disposing;
		protected ManagementEventWatcher		_connectionMonitor;
		/// <summary>
		/// Because the mutex is named, it is shared by every instance and process that opens the
		/// same name, so ValidateConnection runs one at a time across them.
		/// </summary>
		protected Mutex							CONNECTION_STATUS_MUTEX = new Mutex(false, "ConnectionStatusMutex");
		protected TaldaRia.PowerSensor		_device;
		protected bool							_dataStreaming;
		protected DateTime						_firstDataPacketTimestamp;
		protected bool							_zeroCalibrating;
		/// <summary>
		/// Streamed records are enqueued here by the monitor thread. CurrentRecord peeks at them
		/// and StopDataStream clears them.
		/// </summary>
		private SensorDataQueue					_dataQueue;

		/// <summary>
		/// These bits are copied straight from each record's Flags. For example, Flags 0x0005 makes
		/// LowVoltage and TempChange true and VoltageError false.
		/// </summary>
		[Flags]
		private enum SensorWarningFlags
		{
			None			=	0x0000,
			LowVoltage		=	0x0001,
			VoltageError	=	0x0002,
			TempChange		=	0x0004
		}
		private SensorWarningFlags				_warningFlags;

		/// <summary>
		/// The constructor does not set _device, so members that read it expect a derived class to
		/// assign it first. A failure to start the watcher is only logged, which leaves
		/// _connectionMonitor null or created but unstarted.
		/// </summary>
		protected PowerSensor(string devicePath)
		{
			_devicePath = devicePath;
			_disposing = false;

			try
			{
				_connectionMonitor = new ManagementEventWatcher(new WqlEventQuery("Select * from Win32_SystemConfigurationChangeEvent"));
				_connectionMonitor.EventArrived += new EventArrivedEventHandler(ValidateConnection);
				_connectionMonitor.Start();
			}
			catch(Exception e)
			{
				Logger.LogErr(e);
			}
			_dataQueue = new SensorDataQueue(10);
			_firstDataPacketTimestamp = DateTime.MinValue;
			_warningFlags = SensorWarningFlags.None;

			try
			{
				// The first alternative takes the digits after "pid_" in a lowercase hid path, so
				// "...hid#vid_12&pid_34#..." gives _sensorType "34". The second takes whatever
				// precedes "USB". With no match, _sensorType stays null.
				Match devicePathMatch = Regex.Match(devicePath, @"(.*hid#vid_(?<vid>[0-9]+)&pid_(?<pid>[0-9]+)#.*)|((?<pid>.*)USB.*)");
				if(devicePathMatch.Success)
				{
					_sensorType = devicePathMatch.Groups["pid"].Value;
				}
			}
			catch(Exception e)
			{
				Logger.LogErr(e);
			}
		}

		/// <summary>
		/// When not streaming, one successful read yields a fresh record. Otherwise the getter
		/// peeks at the queue, retrying for up to 1 s, and returns null if the queue is still
		/// empty.
		/// </summary>
		public SensorRecord CurrentRecord
		{
			get
			{
				if(!IsStreamingData &&
					_device.ReadDataOnce())
				{
					return TransformSensorData();
				}
				else
				{
					DateTime begin = DateTime.Now;
					SensorRecord record = _dataQueue.Peek();
					// The loop spins without sleeping, so it keeps a core busy for up to a second.
					while(DateTime.Now.Subtract(begin).TotalMilliseconds < 1000 && record == null)
					{
						record = _dataQueue.Peek();
					}
					return record;
				}
			}
		}

		/// <summary>
		/// When not streaming, a single read refreshes _warningFlags. While streaming, the flag
		/// comes from the last record the monitor thread converted.
		/// </summary>
		public bool LowVoltage
		{
			get
			{
				if(!IsStreamingData &&
					_device.ReadDataOnce())
				{
					TransformSensorData();
				}
				return (_warningFlags & SensorWarningFlags.LowVoltage) == SensorWarningFlags.LowVoltage;
			}
		}

		public bool VoltageError
		{
			get
			{
				if(!IsStreamingData &&
					_device.ReadDataOnce())
				{
					TransformSensorData();
				}
				return (_warningFlags & SensorWarningFlags.VoltageError) == SensorWarningFlags.VoltageError;
			}
		}

		public bool TempChange
		{
			get
			{
				if(!IsStreamingData &&
					_device.ReadDataOnce())
				{
					TransformSensorData();
				}
				return (_warningFlags & SensorWarningFlags.TempChange) == SensorWarningFlags.TempChange;
			}
		}

		public SensorDataQueue DataQueue
		{
			get
			{
				return _dataQueue;
			}
		}
		
		public bool IsStreamingData
		{
			get
			{
				return _dataStreaming;
			}
		}
		
		public bool IsZeroCalibrating
		{
			get
			{
				return _zeroCalibrating;
			}
		}

		public int PollingInterval
		{
			get
			{
				return _device.PollIntervalMS;
			}
		}

		public int ResponseWait
		{
			get
			{
				return _device.ResponseWaitMS;
			}
		}

		public string DevicePath
		{
			get
			{
				return _devicePath;
			}
		}

		/// <summary>
		/// Each identity property builds a new SensorIdentity from the device's Identification
		/// data.
		/// </summary>
		public string SerialNumber
		{
			get
			{
				return GetIdentity().SerialNumber;
			}
		}

		public string SensorType
		{
			get
			{
				return _sensorType;
			}
		}

		public string Model
		{
			get
			{
				// The device type may carry trailing NUL padding, which is stripped here.
				return GetIdentity().DeviceType.TrimEnd(new char[] {'\0'});
			}
		}

		public string VersionID
		{
			get
			{
				return GetIdentity().VersionID;
			}
		}

		public string VersionBuildDate
		{
			get
			{
				return GetIdentity().VersionDate;
			}
		}

		/// <summary>
		/// CalStatus is refreshed by GetCalibrationStatus, which Connect calls after a successful
		/// identify.
		/// </summary>
		public bool IsCalibrated
		{
			get
			{
				return _device.CalStatus == TaldaRia.CalibrationStatus.Calibrated;
			}
		}

		public bool MonitorEnabled
		{
			get
			{
				return _monitorEnabled;
			}
		}

		public virtual bool IsConnected()
		{
			return _device.IsConnected;
		}

		/// <summary>
		/// The event fires only when the connection state actually changes. Calling this twice
		/// while connected raises nothing the second time.
		/// </summary>
		public virtual bool Connect()
		{
			if(MonitorEnabled)
			{
				return false;
			}

			bool priorState = IsConnected();
			bool currentState = _device.FindAndIdentify(_devicePath);
			if(currentState)
			{
				// IsCalibrated reads the status this asks the sensor for.
				GetCalibrationStatus();
			}

			if(currentState != priorState)
			{
				OnConnectionStatusChanged(currentState ? ConnectionStatus.Connected : ConnectionStatus.Disconnected);
			}

			return currentState;
		}

		/// <summary>
		/// Clearing the flag asks a running monitor thread to stop, but this method does not wait
		/// for it. Disconnected is raised even if the device was already disconnected.
		/// </summary>
		protected virtual void Disconnect()
		{
			if(MonitorEnabled)
			{
				_monitorEnabled = false;
			}

			_device.Disconnect();
			
			OnConnectionStatusChanged(ConnectionStatus.Disconnected);
		}
		
		/// <summary>
		/// _disposing is set first so configuration-change events arriving during shutdown return
		/// early. The watcher, if it started, is stopped before the device is disconnected.
		/// </summary>
		public virtual void Dispose()
		{
			_disposing = true;
			if(_connectionMonitor != null)
			{
				_connectionMonitor.Stop();
				_connectionMonitor.Dispose();
			}
			Disconnect();
		}
		
		/// <summary>
		/// The status is a ref argument seeded with NAK, so NAK is returned if the device call
		/// leaves it unchanged.
		/// </summary>
		public virtual CalibrationStatus GetCalibrationStatus()
		{
			if(MonitorEnabled)
			{
				return CalibrationStatus.NAK;
			}

			TaldaRia.CalibrationStatus status = (TaldaRia.CalibrationStatus)DEVICE_NAK;
			_device.GetCalibrationStatus(ref status);
			return (CalibrationStatus)status;
		}

		public virtual ResponseStatus SendConfiguration(SensorConfiguration config)
		{
			_device.Configuration.Offset = config.Offset;
			_device.Configuration.Filter = config.Filter;
			_device.Configuration.CCDFLimit = config.CCDFLimit;
			// These casts rely on the TaldaRia enums using the same numbers as the local ones.
			_device.Configuration.Units = (TaldaRia.PowerUnits)(config.Units);
			_device.Configuration.Measurement = (TaldaRia.MeasurementTypes)(config.Measurement);
			_device.Configuration.ForwardScale = config.ForwardScale;
			_device.Configuration.ReflectedScale = config.ReflectedScale;

			// Success needs both a true return and a reply byte equal to CONFIG_COMMAND. Any other
			// reply byte maps to NAK.
			byte configReply = 0;
			ResponseStatus status = ResponseStatus.Failed;
			if(_device.ConfigureDevice(ref configReply))
			{
				if(configReply == (byte)SensorCommand.CONFIG_COMMAND)
				{
					status = ResponseStatus.Success;
				}
				else
				{
					status = ResponseStatus.NAK;
				}
			}
			else
			{
				status = ResponseStatus.Failed;
			}

			return status;
		}
		
		/// <summary>
		/// Success means only that calibration started and a monitor thread was launched. The final
		/// outcome arrives later through ZeroCalibrationComplete on that thread.
		/// </summary>
		public virtual ResponseStatus ZeroCalibrate()
		{
			if(MonitorEnabled)
			{
				return ResponseStatus.NAK;
			}

			bool status = _device.StartZeroCalibration();
			if(status)
			{
				RegisterSensorMonitor("Zero Calibration Monitor", ZERO_CALIBRATION_TIMEOUT, ZeroCalibrationMonitor);
			}
			else
			{
				return ResponseStatus.Failed;
			}

			return ResponseStatus.Success;
		}

		public virtual SensorIdentity GetIdentity()
		{
			SensorIdentity identity = new SensorIdentity();

			identity.DeviceID = _device.Identification.DeviceID;
			identity.DeviceType = _device.Identification.DeviceType;
			identity.SerialNumber = _device.Identification.SerialNumber;
			identity.VersionDate = _device.Identification.VersionDate;
			identity.VersionID = _device.Identification.VersionID;

			return identity;
		}

		/// <summary>
		/// Zero is passed as the monitor argument, and DataStreamMonitor does not read it.
		/// </summary>
		public virtual ResponseStatus StartDataStream()
		{
			if(MonitorEnabled)
			{
				return ResponseStatus.NAK;
			}

			_device.StartDataStream();
			RegisterSensorMonitor("Data Stream Monitor", 0, DataStreamMonitor);

			return ResponseStatus.Success;
		}

		/// <summary>
		/// Clearing the flag ends the stream loop after its current sleep and read, and the queue
		/// is emptied at once.
		/// </summary>
		public virtual ResponseStatus StopDataStream()
		{
			_monitorEnabled = false;
			_device.StopDataStream();
			_dataQueue.Clear();

			return ResponseStatus.Success;
		}

		/// <summary>
		/// An older monitor is stopped by clearing the flag, then polled every 100 ms until it
		/// exits. The flag is set true before Start so the new loop sees it on entry. Background
		/// threads do not keep the process alive.
		/// </summary>
		protected void RegisterSensorMonitor(string name, int timeout, SensorMonitorDelegate monitor)
		{
			if(_monitorThread != null)
			{
				_monitorEnabled = false;
				while(_monitorThread.IsAlive)
				{
					Thread.Sleep(RESPONSE_WAIT_MILLISECONDS);
				}
			}
			_monitorThread = new Thread(monitor.Invoke);
			_monitorThread.IsBackground = true;
			_monitorThread.Name = name;
			_monitorEnabled = true;
			_monitorThread.Start(timeout);
		}

		/// <summary>
		/// Each pass sleeps one poll interval and reads one reply. Only a DATA_START_COMMAND reply
		/// produces a record, and every other reply is ignored.
		/// </summary>
		protected void DataStreamMonitor(object argument)
		{
			// MonitorEnabled is set true before this thread is started.
			_dataStreaming = true;

			while(_monitorEnabled)
			{
				Thread.Sleep(_device.PollIntervalMS);

				SensorCommand command = (SensorCommand)_device.ReadDevice();
				SensorRecord record;

				switch(command)
				{
					case SensorCommand.DATA_START_COMMAND:
						record = TransformSensorData();
						_dataQueue.Enqueue(record);
						break;
					case SensorCommand.DATA_STOP_COMMAND:
						break;
					case SensorCommand.UNKNOWN_COMMAND:
						break;
					default:
						break;
				}
			}
			// Both flags are cleared on exit so IsStreamingData and MonitorEnabled report false
			// afterwards.
			_monitorEnabled = false;
			_dataStreaming = false;
		}

		/// <summary>
		/// The loop polls Interrogate about every 100 ms. The first success gives Pass, and
		/// otherwise Timeout once elapsed time reaches the argument, so with 1800000 that is after
		/// 30 minutes.
		/// </summary>
		protected void ZeroCalibrationMonitor(object argument)
		{
			_zeroCalibrating = true;
			int timeout = (int)argument;
			ZeroCalibrationStatus status = (ZeroCalibrationStatus)DEVICE_NAK;
			DateTime begin = DateTime.Now;
			while(_monitorEnabled)
			{
				Thread.Sleep(RESPONSE_WAIT_MILLISECONDS);

				bool success = _device.Interrogate();

				if(success)
				{
					status = ZeroCalibrationStatus.Pass;
					break;
				}
				else
				{
					TimeSpan interval = DateTime.Now.Subtract(begin);
					if(interval.TotalMilliseconds >= timeout)
					{
						status = ZeroCalibrationStatus.Timeout;
						break;
					}
				}
			}
			_zeroCalibrating = false;
			// If another call cleared the flag, which cancels the monitor, no completion event is
			// raised.
			if(_monitorEnabled)
			{
				OnZeroCalibrationComplete(status);
			}
			_monitorEnabled = false;
		}

		/// <summary>
		/// This runs on a WMI event thread for any configuration change. The one-second sleep lets
		/// enumeration settle before the device list is read.
		/// </summary>
		protected virtual void ValidateConnection(object sender, EventArrivedEventArgs e)
		{
			if(_disposing)
			{
				return;
			}

			CONNECTION_STATUS_MUTEX.WaitOne(Timeout.Infinite, false);
			try
			{
				Thread.Sleep(1000);
				bool isPathValid = false;

				// The pattern matches HID DeviceIDs containing "1422" followed by this sensor's
				// type.
				string registryPattern = string.Format(@"HID.*{0}.*{1}.*", "1422", _sensorType);
				ManagementObjectSearcher moSearcher = new ManagementObjectSearcher(new SelectQuery("Win32_PnPEntity"));
				foreach(ManagementObject mo in moSearcher.Get())
				{
					string registryPath = mo.GetPropertyValue("DeviceID").ToString();
					Match m = Regex.Match(registryPath, registryPattern);
					if(m.Success)
					{
						// Trim the device path down to the unique device info
						string uniqueID = DevicePath.Substring(DevicePath.IndexOf('#') + 1);
						uniqueID = uniqueID.Substring(uniqueID.IndexOf('#') + 1);
						uniqueID = uniqueID.Substring(0, uniqueID.IndexOf('#'));

						registryPath = registryPath.Substring(registryPath.LastIndexOf("\\") + 1);

						// registryPath is case sensitive
						if(registryPath.Equals(uniqueID.ToUpper()))
						{
							isPathValid = true;
							break;
						}
					}
				}
				moSearcher.Dispose();
			
				try
				{
					// This reconciles the device state with enumeration by disconnecting if
					// connected but not found, or connecting if found but not connected. Errors
					// are logged, and the mutex is still released in finally.
					if(IsConnected() != isPathValid)
					{
						if(IsConnected() && !isPathValid)
						{
							Disconnect();
						}
						else
						{
							Connect();
						}
					}
				}
				catch(Exception err)
				{
					Logger.LogErr(err.Message + "\r\n" + err.StackTrace, this);
					Console.WriteLine(err.Message);
				}
			}
			finally
			{
				CONNECTION_STATUS_MUTEX.ReleaseMutex();
			}
		}

		/// <summary>
		/// Handlers run on the calling thread, which for zero calibration is the monitor thread.
		/// </summary>
		protected void OnZeroCalibrationComplete(ZeroCalibrationStatus status)
		{
			if(ZeroCalibrationComplete != null)
			{
				ZeroCalibrationComplete(this, status);
			}
		}

		/// <summary>
		/// Because ValidateConnection calls Connect and Disconnect, this event can fire on the WMI
		/// event thread.
		/// </summary>
		protected void OnConnectionStatusChanged(ConnectionStatus status)
		{
			if(ConnectionStatusChanged != null)
			{
				ConnectionStatusChanged(this, status);
			}
		}

		/// <summary>
		/// Equality is by device path, so two instances opened on one path compare equal and share
		/// a hash code.
		/// </summary>
		public override bool Equals(object obj)
		{
			PowerSensor o = (PowerSensor)obj;
			
			return _devicePath.Equals(o._devicePath);
		}

		public override int GetHashCode()
		{
			return _devicePath.GetHashCode();
		}

		/// <summary>
		/// References and nulls are checked first, so Equals is reached only with two non-null
		/// sensors.
		/// </summary>
		public static bool operator ==(PowerSensor lhs, PowerSensor rhs)
		{
			if(ReferenceEquals(lhs, rhs))
			{
				return true;
			}
			if((object)lhs == null || (object)rhs == null)
			{
				return false;
			}

			return lhs.Equals(rhs);
		}

		public static bool operator !=(PowerSensor lhs, PowerSensor rhs)
		{
			return !(lhs == rhs);
		}

		/// <summary>
		/// Timestamp is milliseconds since the first record this instance converted, so a record
		/// 250 ms later gets 250. That start time is not reset when streaming stops.
		/// </summary>
		protected SensorRecord TransformSensorData()
		{
			SensorRecord record = new SensorRecord();

			if(_firstDataPacketTimestamp == DateTime.MinValue)
			{
				_firstDataPacketTimestamp = DateTime.Now;
				record.Timestamp = 0;
			}
			else
			{
				DateTime now = DateTime.Now;
				TimeSpan timespan = now.Subtract(_firstDataPacketTimestamp);
				record.Timestamp = (Int64)(timespan.TotalMilliseconds);
			}

			record.SensorType			=	_sensorType;

			record.Flags				=	_device.Data.Flags;
			// Each conversion replaces the warning flags read by LowVoltage, VoltageError and
			// TempChange.
			_warningFlags				=	(SensorWarningFlags)record.Flags;
			record.Measurement			=	(MeasurementType)_device.Data.Measurement;
			record.Units				=	(PowerUnits)_device.Data.Units;
			record.ForwardAD			=	_device.Data.ForwardAD;
			record.ReflectedAD			=	_device.Data.ReflectedAD;
			record.PositivePeakAD		=	_device.Data.PositivePeakAD;
			record.NegativePeakAD		=	_device.Data.NegativePeakAD;
			record.TemperatureAD		=	_device.Data.TemperatureAD;
			record.Burst				=	_device.Data.Burst;
			record.Temperature			=	_device.Data.Temperature;
			record.ForwardPower			=	_device.Data.ForwardPower;
			record.ReflectedPower		=	_device.Data.ReflectedPower;
			record.PeakPower			=	_device.Data.PeakPower;
			record.Filter				=	_device.Data.Filter;
			record.CCDF					=	_device.Data.CCDF;
			record.Crest				=	_device.Data.Crest;
			record.DutyCycle			=	_device.Data.DutyCycle;
			record.FullScalePower		=	_device.Data.FullScalePower;
			record.PositivePeakPower	=	_device.Data.PositivePeakPower;
			record.NegativePeakPower	=	_device.Data.NegativePeakPower;

			return record;
		}
		#endregion

		#region Static PowerSensor Members
		public static SensorCapabilities Capabilities
		{
			//  get always returns null
			get
			{
			return null;
			}
		}

		/// <summary> Get a list of device paths associated with a particular model. </summary>
		/// <param name="searchModel">The model of the sensor.</param>
		/// <returns>List of strings representing the device paths.</returns>
		public static List<string> GetDevicePathList(string searchModel)
		{
			List<string> deviceList = new List<string>();

			string sensorType = SensorDatabase.GetSensorDriverClass(searchModel);
			if(sensorType == null)
			{
				return deviceList;
			}

			// The driver class must be a type in DALVETO.Sensor, findable without an assembly name,
			// with a static GetDevicePathList(string) returning List<string>. An unknown model or
			// type yields an empty list.
			Type type = Type.GetType(string.Format("DALVETO.Sensor.{0}", sensorType));
			if(type == null)
			{
				return deviceList;
			}
			
			// Invoke the static method function on the derived class
			deviceList = (List<string>)type.InvokeMember("GetDevicePathList",
														BindingFlags.InvokeMethod,
														null,
														null,
														new object[] { searchModel });

			return deviceList;
		}
		#endregion
	}
}

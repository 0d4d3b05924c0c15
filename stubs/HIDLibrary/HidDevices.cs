// STAND-IN for the USB HID library that TaldaRia uses (no USB access here). It offers only the members
// TaldaRia calls and presents simulated power sensors that answer the sensor's 65-byte report protocol:
// [0] report ID, [1] command/reply type, [2..3] device ID, [4] payload length, [5..] payload (little-endian).
//
// Settings (environment variables, read again on every Enumerate/GetDevice and for every measurement):
//   HIDSIM_SENSORS  which sensors exist: a comma-separated list, one entry per sensor, "PID[:forward[:reflected]]",
//                   PID = the model in hex (5010, 5011, 5014, 5015, 7020), forward/reflected = the power in watts
//                   it measures (default 0), e.g. "5010:100:2.5,5010:20:0.1,5011:10:0.5". Repeat an entry for
//                   more sensors of one model. Unset or empty: there is no device.
//   HIDSIM_ZERO_MS  how long a zero calibration takes, in ms (default 3000); meanwhile 'I' commands get no reply.
//   HIDSIM_FLAGS    the warning flags byte of every data report (decimal; default 0): 1 low voltage, 2 voltage
//                   error, 4 temperature change.
// Sensor i (0-based, in list order) has the path \\?\hid#vid_1422&pid_<PID>#6&5e1a0000&0&<i, 4 digits>#{guid},
// device type <PID>, serial number <PID><i+1, 5 digits>, device ID <i+1, 2 digits>.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Threading;

namespace HIDLibrary
{
    public class HidDeviceData
    {
        public enum ReadStatus { Success = 0, WaitTimedOut = 1, NotConnected = 5 }
        public byte[] Data { get; private set; }
        public ReadStatus Status { get; private set; }
        internal HidDeviceData(byte[] data, ReadStatus status) { Data = data; Status = status; }
    }

    public class HidDevice : IDisposable
    {
        const int ReportLength = 65;
        readonly int _index;
        readonly object _lock = new object();
        readonly Queue<byte[]> _replies = new Queue<byte[]>();
        bool _streaming;
        DateTime _lastData, _zeroUntil;
        byte _measurement = 1, _units = 9;          // TYPE_AVERAGE, UNITS_W until configured
        float _filter = 4500F, _fullScale = 50F;

        internal HidDevice(int index, string path) { _index = index; DevicePath = path; }

        public string DevicePath { get; private set; }
        public bool IsOpen { get; private set; }

        public void Open() { lock (_lock) IsOpen = true; }

        public void Close()
        {
            lock (_lock)
            {
                IsOpen = false;
                _streaming = false;
                _replies.Clear();
                Monitor.PulseAll(_lock);
            }
        }

        public void Dispose() { Close(); }

        // Never blocks for long and never throws: a queued reply, else one stream report when due (<= 10 Hz),
        // else WaitTimedOut after at most 20 ms; NotConnected once closed.
        public HidDeviceData Read()
        {
            lock (_lock)
            {
                if (IsOpen && _replies.Count == 0 && !DataDue())
                    Monitor.Wait(_lock, 20);
                if (!IsOpen)
                    return new HidDeviceData(new byte[ReportLength], HidDeviceData.ReadStatus.NotConnected);
                if (_replies.Count > 0)
                    return new HidDeviceData(_replies.Dequeue(), HidDeviceData.ReadStatus.Success);
                if (DataDue())
                {
                    _lastData = DateTime.Now;
                    return new HidDeviceData(DataReport((byte)'D'), HidDeviceData.ReadStatus.Success);
                }
                return new HidDeviceData(new byte[ReportLength], HidDeviceData.ReadStatus.WaitTimedOut);
            }
        }

        // Queues exactly one reply per command (none for 'I' while zeroing); the reply echoes the command byte.
        public bool Write(byte[] data)
        {
            lock (_lock)
            {
                if (!IsOpen || data == null || data.Length < ReportLength)
                    return false;
                byte[] reply = new byte[ReportLength];
                switch ((char)data[1])
                {
                    case 'I':
                        if (DateTime.Now < _zeroUntil)
                            return true;
                        string pid = HidDevices.Sensor(_index)[0];
                        string id = (_index + 1).ToString("D2") + "01012020" + "01.00" + pid + (_index + 1).ToString("D5") + pid;
                        for (int i = 0; i < id.Length; i++)
                            reply[(i < 2 ? 2 : 3) + i] = (byte)id[i];
                        reply[4] = (byte)(id.Length - 2);
                        break;
                    case 'F':
                        reply[5] = 1;                    // Calibrated
                        break;
                    case 'G':
                        _measurement = data[5];
                        _filter = BitConverter.ToSingle(data, 10);
                        _units = data[14];
                        _fullScale = BitConverter.ToSingle(data, 19);
                        goto default;
                    case 'T':
                        reply = DataReport(data[1]);
                        break;
                    case 'D':
                        _streaming = true;
                        _lastData = DateTime.Now;
                        reply = DataReport(data[1]);
                        break;
                    case 'U':
                        _streaming = false;
                        break;
                    case 'Z':
                        _zeroUntil = DateTime.Now.AddMilliseconds(HidDevices.Setting("HIDSIM_ZERO_MS", 3000));
                        reply[5] = 0;                    // started
                        break;
                    default:
                        Array.Copy(data, 4, reply, 4, ReportLength - 4);
                        break;
                }
                reply[1] = data[1];
                if (data[1] != 'I')
                {
                    reply[2] = data[2];
                    reply[3] = data[3];
                }
                _replies.Enqueue(reply);
                Monitor.PulseAll(_lock);
                return true;
            }
        }

        bool DataDue() { return _streaming && _replies.Count == 0 && (DateTime.Now - _lastData).TotalMilliseconds >= 100; }

        // 'T'/'D' report: [5] measurement, [6] units, [7] flags, then twelve floats (a CW signal: peak = burst =
        // forward, crest 0, duty cycle 100 %), or in Raw units (14) the A/D counts (milliwatts, 25 C).
        byte[] DataReport(byte type)
        {
            string[] s = HidDevices.Sensor(_index);
            float fwd = 0F, refl = 0F;
            if (s.Length > 1) float.TryParse(s[1], NumberStyles.Float, CultureInfo.InvariantCulture, out fwd);
            if (s.Length > 2) float.TryParse(s[2], NumberStyles.Float, CultureInfo.InvariantCulture, out refl);
            byte[] r = new byte[ReportLength];
            r[1] = type; r[5] = _measurement; r[6] = _units; r[7] = (byte)HidDevices.Setting("HIDSIM_FLAGS", 0);
            float[] values = _units == 14
                ? new float[] { 0, 25, fwd * 1000, refl * 1000, 0, 0, 0, 0, 0, 0, fwd * 1000, fwd * 1000 }
                : new float[] { fwd, 25, fwd, refl, fwd, _filter, 0, 0, 100, _fullScale, fwd, fwd };
            for (int i = 0; i < values.Length; i++)
                Array.Copy(_units == 14 ? BitConverter.GetBytes((int)values[i]) : BitConverter.GetBytes(values[i]), 0, r, 9 + 4 * i, 4);
            return r;
        }
    }

    public class HidDevices
    {
        internal static string[][] Sensors()
        {
            string list = Environment.GetEnvironmentVariable("HIDSIM_SENSORS");
            if (string.IsNullOrEmpty(list))
                return new string[0][];
            return Array.ConvertAll(list.Split(','), e => e.Trim().Split(':'));
        }

        internal static string[] Sensor(int index)
        {
            string[][] sensors = Sensors();
            return index < sensors.Length ? sensors[index] : new string[] { "0000" };
        }

        internal static int Setting(string name, int fallback)
        {
            int value;
            return int.TryParse(Environment.GetEnvironmentVariable(name), out value) ? value : fallback;
        }

        static string PathOf(string pid, int index)
        {
            return @"\\?\hid#vid_1422&pid_" + pid.ToLowerInvariant() + "#6&5e1a0000&0&" + index.ToString("D4") + "#{4d1e55b2-f16f-11cf-88cb-001111000030}";
        }

        public static HidDevice GetDevice(string path)
        {
            string[][] sensors = Sensors();
            for (int i = 0; i < sensors.Length; i++)
                if (string.Equals(PathOf(sensors[i][0], i), path, StringComparison.OrdinalIgnoreCase))
                    return new HidDevice(i, path);
            return null;
        }

        public static HidDevice[] Enumerate(int vid, int pid)
        {
            List<HidDevice> devices = new List<HidDevice>();
            string[][] sensors = Sensors();
            for (int i = 0; i < sensors.Length; i++)
            {
                int sensorPid;
                if (vid == 0x1422 && int.TryParse(sensors[i][0], NumberStyles.HexNumber, CultureInfo.InvariantCulture, out sensorPid) && sensorPid == pid)
                    devices.Add(new HidDevice(i, PathOf(sensors[i][0], i)));
            }
            return devices.ToArray();
        }
    }
}

// Stand-in for the USB HID library (placeholder surface; the simulated devices come next).
namespace HIDLibrary
{
    public class HidDeviceData
    {
        public enum ReadStatus { Success = 0, WaitTimedOut = 1, WaitFail = 2, NoDataRead = 3, ReadError = 4, NotConnected = 5 }
        public byte[] Data { get; set; }
        public ReadStatus Status { get; set; }
    }
    public class HidDevice : System.IDisposable
    {
        public string DevicePath { get; set; }
        public bool IsOpen { get; private set; }
        public void Open() { IsOpen = true; }
        public void Close() { IsOpen = false; }
        public void Dispose() { Close(); }
        public HidDeviceData Read() { return new HidDeviceData { Status = HidDeviceData.ReadStatus.NotConnected, Data = new byte[0] }; }
        public bool Write(byte[] data) { return false; }
    }
    public class HidDevices
    {
        public static HidDevice GetDevice(string path) { return null; }
        public static HidDevice[] Enumerate(int vid, int pid) { return new HidDevice[0]; }
    }
}

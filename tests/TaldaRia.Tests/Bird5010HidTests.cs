/*
 * Tests the Bird_5010HID driver against simulated HID sensors from the HIDSIM_SENSORS list. It
 * covers identifying a device path, configuring, single reads, streaming, zero calibration,
 * listing devices and rejecting a path with no device. Tests connect through Connect, which picks
 * a path by index from the list for vendor 1422 and the model, and disconnect in a finally block.
 */
using System.Threading;
using TaldaRia;
using Xunit;

// Bird_5010HID against the HIDLibrary stand-in's simulated sensors (HIDSIM_SENSORS).
public class Bird5010HidTests
{
    /// <summary>
    /// Calling the empty Set runs the SimulatedSensors static constructor before the first test
    /// reaches the driver.
    /// </summary>
    public Bird5010HidTests() { SimulatedSensors.Set(); }

    static Bird_5010HID Connect(string model, int index)
    {
        Bird_5010HID sensor = new Bird_5010HID();
        // Responses are awaited for 250 ms, and a failed identify reports the driver's last error
        // as the assertion message.
        sensor.ResponseWaitMS = 250;
        Assert.True(sensor.FindAndIdentify(Bird_5010HID.GetDeviceList("1422", model)[index]), sensor.LastErrorStr);
        return sensor;
    }

    [Fact]
    public void FindAndIdentifyReadsTypeSerialAndVersion()
    {
        Bird_5010HID sensor = Connect("5011", 0);
        try
        {
            Assert.StartsWith("5011", sensor.Identification.DeviceType);
            Assert.Equal("5011", sensor.ProductID);
            Assert.Equal("501100002", sensor.Identification.SerialNumber);
            Assert.Equal("01.00", sensor.Identification.VersionID);
            Assert.Equal("02", sensor.Identification.DeviceID);
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void ConfigureDeviceIsEchoed()
    {
        Bird_5010HID sensor = Connect("5010", 0);
        try
        {
            byte response = 0;
            sensor.Configuration.Units = PowerUnits.UNITS_DBM;
            Assert.True(sensor.ConfigureDevice(ref response), sensor.LastErrorStr);
            // 'G' is the acknowledgement byte, and a following read must report dBm units, showing
            // the configuration was applied.
            Assert.Equal((byte)'G', response);
            Assert.True(sensor.ReadDataOnce());
            Assert.Equal(PowerUnits.UNITS_DBM, sensor.Data.Units);
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void ReadDataOnceDecodesForwardAndReflectedPower()
    {
        // Index 1 among the 5010 paths is the sensor simulated at 20 W forward and 0.125 W
        // reflected; index 0 is the 100 W one.
        Bird_5010HID sensor = Connect("5010", 1);
        try
        {
            Assert.True(sensor.ReadDataOnce(), sensor.LastErrorStr);
            Assert.Equal(20F, sensor.Data.ForwardPower);
            Assert.Equal(0.125F, sensor.Data.ReflectedPower);
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void StreamDeliversRecordsUntilStopped()
    {
        Bird_5010HID sensor = Connect("5010", 0);
        try
        {
            Assert.True(sensor.StartDataStream(), sensor.LastErrorStr);
            int records = 0;
            // Ten polls 120 ms apart cover about 1.2 s, and each 'D' return counts a data record,
            // at least three required. After the stop and a 300 ms wait, ReadDevice must return 0.
            for (int i = 0; i < 10; i++)
            {
                Thread.Sleep(120);
                if (sensor.ReadDevice() == (byte)'D') records++;
            }
            Assert.True(records >= 3, "records: " + records);
            Assert.Equal(100F, sensor.Data.ForwardPower);
            Assert.True(sensor.StopDataStream(), sensor.LastErrorStr);
            Thread.Sleep(300);
            Assert.Equal(0, sensor.ReadDevice());
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void ZeroCalibrationWithholdsIdentifyUntilDone()
    {
        Bird_5010HID sensor = Connect("5010", 0);
        try
        {
            Assert.True(sensor.StartZeroCalibration(), sensor.LastErrorStr);
            // Right after the start Interrogate must fail, and after 800 ms it must succeed.
            Assert.False(sensor.Interrogate());
            Thread.Sleep(800);
            Assert.True(sensor.Interrogate(), sensor.LastErrorStr);
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void DeviceListHoldsOnlyTheModel()
    {
        string[] list = Bird_5010HID.GetDeviceList("1422", "5010");
        // HIDSIM_SENSORS names two 5010 sensors and one 5011, so the 5010 list holds exactly two
        // distinct paths, each with vid_1422&pid_5010#.
        Assert.Equal(2, list.Length);
        Assert.All(list, path => Assert.Contains("vid_1422&pid_5010#", path));
        Assert.NotEqual(list[0], list[1]);
    }

    [Fact]
    public void PathThatNamesNoDeviceFails()
    {
        Bird_5010HID sensor = new Bird_5010HID();
        try
        {
            // A path shaped for vendor 1422 and product 5010 that matches no simulated device must
            // fail and leave the sensor disconnected. Disconnect is still called in finally.
            Assert.False(sensor.FindAndIdentify(@"\\?\hid#vid_1422&pid_5010#6&5e1a0000&0&0009#{4d1e55b2-f16f-11cf-88cb-001111000030}"));
            Assert.False(sensor.IsConnected);
        }
        finally { sensor.Disconnect(); }
    }
}

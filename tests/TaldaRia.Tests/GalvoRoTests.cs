/*
 * Tests the GalvoRo driver against the two simulated sensors of ELDEVO_SIM_SENSORS, reached by the
 * names 5012USB1 and 5012USB2. The first is a 5012 at 100 W / 2.5 W and the second a 5016 at 40 W
 * / 0.25 W. GalvoRoSim.Connect gives both test classes the same connect step, and every test that
 * connects disconnects in a finally block. GalvoRoTests covers listing, identification,
 * reconnection and bad names; GalvoRoMeasurementTests covers configuration, reads, streaming and
 * zero calibration.
 */
using System.Threading;
using TaldaRia;
using Xunit;

// GalvoRo against the EldeVo.dll stand-in's simulated 5012 sensors (ELDEVO_SIM_SENSORS). EldeVoWrapper is
// [Synchronization], so a command may wait for the reader's 1 s comm_readLine; the tests are therefore split in
// two classes that xunit runs side by side.
static class GalvoRoSim
{
    /// <summary>
    /// Cuts the response wait to 250 ms and fails the test with the driver's last error if the
    /// named sensor cannot be identified.
    /// </summary>
    internal static GalvoRo Connect(string name)
    {
        GalvoRo sensor = new GalvoRo();
        sensor.ResponseWaitMS = 250;
        Assert.True(sensor.FindAndIdentify(name), sensor.LastErrorStr);
        return sensor;
    }
}

public class GalvoRoTests
{
    /// <summary>
    /// Set runs the static constructor of SimulatedSensors so the environment is in place before
    /// the first connect.
    /// </summary>
    public GalvoRoTests() { SimulatedSensors.Set(); }

    [Fact]
    public void DeviceListNamesEverySensor()
    {
        // The names are numbered from 1 in list order, one per simulated sensor.
        Assert.Equal(new[] { "5012USB1", "5012USB2" }, GalvoRo.GetDeviceList());
    }

    [Fact]
    public void ConnectIdentifiesModelAndSerial()
    {
        // The second name is the 5016 entry, so model and serial come from that sensor, not from
        // the 5012 in the name.
        GalvoRo sensor = GalvoRoSim.Connect("5012USB2");
        try
        {
            Assert.Equal("5016", sensor.Identification.DeviceType);
            Assert.Equal("501600002", sensor.Identification.SerialNumber);
            Assert.Equal("V1.00", sensor.Identification.VersionID);
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void DisconnectClosesAndAllowsReconnect()
    {
        GalvoRo sensor = GalvoRoSim.Connect("5012USB1");
        // After Disconnect the same instance must connect again and read a record.
        sensor.Disconnect();
        Assert.False(sensor.IsConnected);
        try
        {
            Assert.True(sensor.FindAndIdentify("5012USB1"), sensor.LastErrorStr);
            Assert.True(sensor.ReadDataOnce(), sensor.LastErrorStr);
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void DeviceNameOutOfRangeFailsToConnect()
    {
        GalvoRo sensor = new GalvoRo();
        try
        {
            // With two sensors, names 3 and 0 fall outside 1 to 2 and must both fail without
            // connecting.
            Assert.False(sensor.FindAndIdentify("5012USB3"));
            Assert.False(sensor.FindAndIdentify("5012USB0"));
            Assert.False(sensor.IsConnected);
        }
        finally { sensor.Disconnect(); }
    }
}

public class GalvoRoMeasurementTests
{
    public GalvoRoMeasurementTests() { SimulatedSensors.Set(); }

    [Fact]
    public void ConfigureIsAcknowledgedAndApplied()
    {
        GalvoRo sensor = GalvoRoSim.Connect("5012USB1");
        try
        {
            byte response = 0;
            // Peak measurement and automatic watts are set before ConfigureDevice. 'G'
            // acknowledges them, and the next record must carry both settings back.
            sensor.Configuration.Measurement = MeasurementTypes.TYPE_PEAK_43;
            sensor.Configuration.Units = PowerUnits.UNITS_AUTO_W;
            Assert.True(sensor.ConfigureDevice(ref response), sensor.LastErrorStr);
            Assert.Equal((byte)'G', response);
            Assert.True(sensor.ReadDataOnce(), sensor.LastErrorStr);
            Assert.Equal(MeasurementTypes.TYPE_PEAK_43, sensor.Data.Measurement);
            Assert.Equal(PowerUnits.UNITS_AUTO_W, sensor.Data.Units);
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void ReadDataOnceReturnsTheSetPower()
    {
        GalvoRo sensor = GalvoRoSim.Connect("5012USB1");
        try
        {
            // 5012USB1 is simulated at 100 W forward and 2.5 W reflected.
            Assert.True(sensor.ReadDataOnce(), sensor.LastErrorStr);
            Assert.Equal(100F, sensor.Data.ForwardPower);
            Assert.Equal(2.5F, sensor.Data.ReflectedPower);
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void StreamDeliversRecordsUntilStopped()
    {
        GalvoRo sensor = GalvoRoSim.Connect("5012USB2");
        try
        {
            // Ten reads 120 ms apart need at least three 'D' records from the 40 W sensor, and 300
            // ms after stopping ReadDevice must return 0.
            Assert.True(sensor.StartDataStream(), sensor.LastErrorStr);
            int records = 0;
            for (int i = 0; i < 10; i++)
            {
                Thread.Sleep(120);
                if (sensor.ReadDevice() == (byte)'D') records++;
            }
            Assert.True(records >= 3, "records: " + records);
            Assert.Equal(40F, sensor.Data.ForwardPower);
            Assert.True(sensor.StopDataStream(), sensor.LastErrorStr);
            Thread.Sleep(300);
            Assert.Equal(0, sensor.ReadDevice());
        }
        finally { sensor.Disconnect(); }
    }

    [Fact]
    public void ZeroCalibrationReportsWhenDone()
    {
        GalvoRo sensor = GalvoRoSim.Connect("5012USB1");
        try
        {
            // Status starts at NAK, so Pass can only come from GetZeroCalibrationStatus.
            // Interrogate fails while calibrating; after 1500 ms, the ELDEVO_SIM_ZERO_MS setting,
            // the status must be Pass and Interrogate must succeed.
            ZeroCalibrationStatus status = ZeroCalibrationStatus.NAK;
            Assert.True(sensor.StartZeroCalibration(), sensor.LastErrorStr);
            Assert.False(sensor.Interrogate());
            Thread.Sleep(1500);
            Assert.True(sensor.GetZeroCalibrationStatus(ref status), sensor.LastErrorStr);
            Assert.Equal(ZeroCalibrationStatus.Pass, status);
            Assert.True(sensor.Interrogate(), sensor.LastErrorStr);
        }
        finally { sensor.Disconnect(); }
    }
}

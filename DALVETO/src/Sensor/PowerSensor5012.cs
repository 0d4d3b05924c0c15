using System;
using System.Collections.Generic;
using System.Management;

namespace DALVETO.Sensor
{
    /// <summary>
    /// A USB digital power sensor.
    /// </summary>
    public class PowerSensor5012 : PowerSensor
    {
        /// <summary>
        /// Shared by every 5012 instance; built lazily on first read of Capabilities.
        /// </summary>
        private static SensorCapabilities _capabilities;

        /// <summary>
        /// The filter bandwidths the 5012 window sends in the configuration (Full: no filter), as the
        /// sensor reports them back: 400 kHz in kHz, 4.5 kHz in Hz (PowerSensor5012Calculator.GetFilter).
        /// </summary>
        public enum FilterBandwidth
        {
            Full = 0,
            FourHundredKHz = 400,
            FourPointFiveKHz = 4500
        }

        /// <summary>
        /// Creates an object for the specified device using the specified path.
        /// </summary>
        public PowerSensor5012(string devicePath) : base(devicePath)
        {
            _device = new TaldaRia.GalvoRo();
        }

        /// <summary>
        /// Called if/when another device is connected/disconnected. Will connect or disconnect
        /// this sensor if it is the one that caused the event.
        /// </summary>
        protected override void ValidateConnection(object sender, EventArrivedEventArgs e)
        {
            //don't do anything if we're disposing.
            //Checking here instead of in base.Dispose() because base.Dispose() is not thread safe
            //here.
            if (_disposing) return;

            // Serialises connect and disconnect across event threads; the finally below releases it.
            CONNECTION_STATUS_MUTEX.WaitOne();
            try
            {
                // Gives the device list time to reflect the USB change that raised the event.
                System.Threading.Thread.Sleep(1000);
                bool isDeviceListed = false;

                //Check device list
                string[] deviceList = TaldaRia.GalvoRo.GetDeviceList();

                if (deviceList != null)
                {
                    foreach (string device in deviceList)
                    {
                        if (device.Equals(DevicePath))
                        {
                            isDeviceListed = true;
                            break;
                        }
                    }
                }

                try
                {
                    // Connect/disconnect
                    if (IsConnected() != isDeviceListed)
                    {
                        if (IsConnected() && !isDeviceListed)
                        {
                            Disconnect();
                        }
                        else
                        {
                            Connect();
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogErr(ex.Message + "\r\n" + ex.StackTrace, this);
                }
            }
            finally
            {
                CONNECTION_STATUS_MUTEX.ReleaseMutex();
            }
        }

        /// <summary>
        /// Gets shared capabilities for 5012 power sensors.
        /// </summary>
        public static SensorCapabilities Capabilities
        {
            get
            {
                // The lazy build has no lock, so two first callers on different threads can each
                // build a set.
                if (_capabilities == null)
                {
                    _capabilities = new SensorCapabilities();
                    _capabilities.Measurements.Add(Measurement.ForwardAverage);
                    _capabilities.Measurements.Add(Measurement.ReflectedAverage);
                    _capabilities.Measurements.Add(Measurement.Peak);
                    _capabilities.Measurements.Add(Measurement.Burst);
                    _capabilities.Measurements.Add(Measurement.Crest);
                    _capabilities.Measurements.Add(Measurement.CCDF);
                    _capabilities.Measurements.Add(Measurement.MatchEfficiency);
                    _capabilities.Measurements.Add(Measurement.VSWR);
                    _capabilities.Measurements.Add(Measurement.Rho);
                    _capabilities.Measurements.Add(Measurement.ReturnLoss);
                    _capabilities.Measurements.Add(Measurement.ReflectedPercentage);
                }

                return _capabilities;
            }
        }

        /// <summary>
        /// Gets a list of all 5012 devices that are currently connected
        /// </summary>
        /// <returns></returns>
        public static List<String> GetDevicePathList(string searchModel)
        {
            List<String> devicePathList = new List<String>();

            string[] deviceList = null;

            // Unlike the 5011, this lists every 5012 device; searchModel is not used.
            deviceList = TaldaRia.GalvoRo.GetDeviceList();

            if (deviceList != null)
            {
                devicePathList.AddRange(deviceList);
            }

            return devicePathList;
        }
    }
}

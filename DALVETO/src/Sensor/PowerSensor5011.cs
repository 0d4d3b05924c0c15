using System;
using System.Collections.Generic;
using System.Management;

namespace DALVETO.Sensor
{
    /// <summary>
    /// A USB digital power sensor.
    /// </summary>
    public class PowerSensor5011 : PowerSensor
    {
        /// <summary>
        /// Shared by every 5011 instance and built lazily with no lock.
        /// </summary>
        private static SensorCapabilities _capabilities;

        /// <summary>
        /// Creates an object for the specified device using the specified path.
        /// </summary>
        public PowerSensor5011(string devicePath) : base(devicePath)
        {
            // The 5011 uses the 5010 device class.
            _device = new TaldaRia.Bird_5010HID();
        }

        /// <summary>
        /// Gets shared capabilities for 5011 power sensors.
        /// </summary>
        public static SensorCapabilities Capabilities
        {
            get
            {
                if (_capabilities == null)
                {
                    _capabilities = new SensorCapabilities();
                    // This model only reports forward average power.
                    _capabilities.Measurements.Add(Measurement.ForwardAverage);
                }

                return _capabilities;
            }
        }

        /// <summary>
        /// Gets a list of all devices that are currently connected given the
        /// provided vendor identifier and serial number string
        /// </summary>
        /// <returns></returns>
        public static List<String> GetDevicePathList(string searchModel)
        {
            List<String> devicePathList = new List<String>();

            string[] deviceList = null;

            // Filters the device list by the given identifier and the searchModel text.
            deviceList = TaldaRia.Bird_5010HID.GetDeviceList("1422", searchModel);

            if (deviceList != null)
            {
                devicePathList.AddRange(deviceList);
            }

            return devicePathList;
        }
    }
}

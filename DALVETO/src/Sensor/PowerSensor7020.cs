using System.Collections.Generic;

namespace DALVETO.Sensor
{
    /// <summary>
    /// A USB HID power sensor driven like the 5010, with the same measurements.
    /// </summary>
    public class PowerSensor7020 : PowerSensor5010
    {
        public PowerSensor7020(string devicePath) : base(devicePath)
        {
        }

        /// <summary>
        /// Gets shared capabilities for 7020 power sensors.
        /// </summary>
        public static new SensorCapabilities Capabilities
        {
            get { return PowerSensor5010.Capabilities; }
        }

        /// <summary>
        /// Gets the device paths of the connected sensors of this model.
        /// </summary>
        public static new List<string> GetDevicePathList(string searchModel)
        {
            return PowerSensor5010.GetDevicePathList(searchModel);
        }
    }
}

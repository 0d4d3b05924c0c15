/*
 * Plain holder of five public string fields identifying a sensor device and its version.
 */
using System.Management;

namespace DALVETO.Sensor
{
    public class SensorIdentity
    {
        public string DeviceID;
        public string DeviceType;
        public string SerialNumber;
        public string VersionID;
        public string VersionDate;
    }
}

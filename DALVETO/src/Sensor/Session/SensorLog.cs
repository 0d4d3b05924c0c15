/*
 * Plain record of one sensor log: sensor identity, file name, creation time, log type and data.
 */
using System;

namespace DALVETO.Sensor.Session
{
    public class SensorLog
    {
        public string SensorType;
        public string Model;
        public string SerialNumber;
        public string Filename;
        public DateTime CreationDate;
        public SessionLogType LogType;
        public SensorLogData LogData;
    }
}

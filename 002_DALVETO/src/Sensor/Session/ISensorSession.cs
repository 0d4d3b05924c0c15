using System;

namespace DALVETO.Sensor.Session
{
    /// <summary>
    /// The configuration can be replaced after creation, but the sensor cannot be set here.
    /// </summary>
    public interface ISensorSession
    {
        event EventHandler SessionClosing;

        SessionConfiguration SessionConfiguration { get; set; }
        PowerSensor PowerSensor { get; }

        void Close();
    }
}

using System;
using DALVETO.Sensor;

namespace DALVETO.Sensor.Session
{
    /// <summary>
    /// Defines an interace to a generic sensor session 
    /// The configuration can be replaced after creation, but the sensor cannot be set here.
    /// </summary>
    public interface ISensorSession
    {
        /// <summary>
        /// Event raised when the session is closing.
        /// </summary>
        event EventHandler SessionClosing;

        /// <summary>
        /// Gets or sets the configuration object that is used to do the measurements.
        /// </summary>
        SessionConfiguration SessionConfiguration { get; set; }

        /// <summary>
        /// Gets the power sensor.
        /// </summary>
        PowerSensor PowerSensor { get; }

        /// <summary>
        /// Closes the session.
        /// </summary>
        void Close();
    }
}

using DALVETO.Sensor;


namespace DALVETO.Sensor.Session
{
    /// <summary>
    /// Enumeration of session log type.
    /// </summary>
    public enum SessionLogType
    {
        /// <summary>
        /// The session log type is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// The session log type is a snapshot.
        /// </summary>
        Snapshot,

        /// <summary>
        /// The session log type is a log.
        /// </summary>
        Log,   
    }

    /// <summary>
    /// Enumeration of session log file formats.
    /// </summary>
    public enum SessionLogFormat
    {
        /// <summary>
        /// XML session log file format.
        /// </summary>
        XML,

        /// <summary>
        /// CSV session log file format.
        /// </summary>
        CSV,

        /// <summary>
        /// PDF session log file format.
        /// </summary>
        PDF,
    }

    /// <summary>
    /// Enumeration of the session log file modes.
    /// </summary>
    public enum LogFileNameMode
    {
        /// <summary>
        /// Default name mode.
        /// </summary>
        Default,

        /// <summary>
        /// Custom name mode.
        /// </summary>
        Custom,
    }

    /// <summary>
    /// Enumeration of the session log file exist modes.
    /// </summary>
    public enum LogFileExistsMode
    {
        /// <summary>
        /// Overwrite the log file if already exists.
        /// </summary>
        Overwrite,

        /// <summary>
        /// Increment the log file name if already exists.
        /// </summary>
        Increment,
    }

    /// <summary>
    /// Enumeration of session log events.
    /// </summary>
    public enum SessionLogEvent
    {
        /// <summary>
        /// Log the measurements at a given interval.
        /// </summary>
        SampleTime,

        /// <summary>
        /// Log the measurements at a given interval when the measurement exceeds the trigger limit.
        /// </summary>
        SampleTimeTriggerAboveLimit,

        /// <summary>
        /// Log the measurements at a given interval when the measurement drops below the trigger limit.
        /// </summary>
        SampleTimeTiggerBelowLimit,

        /// <summary>
        /// Log the first and last measurements when the measurement rises and falls above the trigger limit.
        /// </summary>
        FirstAndLastTriggerAboveLimit,

        /// <summary>
        /// Log the first and last measurements when the triggered measurement transitions below the trigger limit.
        /// </summary>
        FirstAndLastTriggerBelowLimit,
    }
    /// <summary>
    /// Enumeration of custon log fields.
    /// </summary>
    public enum CustomLogFields
    {
        /// <summary>
        /// FNN field
        /// </summary>
        FNN,
        /// <summary>
        /// Work Order Number field.
        /// </summary>
        WorkOrderNumber,
        /// <summary>
        /// Node Code field.
        /// </summary>
        NodeCode,
        /// <summary>
        /// Equipment field.
        /// </summary>
        Equipment,
        /// <summary>
        /// Antenna Location field.
        /// </summary>
        AntennaLocation,
    }
}

/*
 * Three log output formats; XML is the zero value and so the default.
 */
namespace DALVETO.Sensor.Session
{
    public enum SessionLogFormat
    {
        XML,
        CSV,
        PDF
    }
}

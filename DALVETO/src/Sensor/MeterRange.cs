/*
 * Names the two meter range choices, Auto and Full, each with a localization key.
 */
namespace DALVETO.Sensor
{
    public enum MeterRange
    {
        [LocalizableDescription("Auto.Text")]
        Auto,
        [LocalizableDescription("Full.Text")]
        Full
    }
}

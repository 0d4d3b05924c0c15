using DALVETO.Sensor.Math;

namespace DALVETO.UI
{
    /// <summary>
    /// Defines an interface for user controls that display a value in various units type.
    /// </summary>
    public interface IValueUnitsControl
    {
        /// <summary>
        /// Text assoicated with the value units pair.
        /// </summary>
        string Text { get; set; }

        /// <summary>
        /// Value units pair to display.
        /// </summary>
        ValueUnitsPair ValueUnitsPair { get; set; }
    }
}

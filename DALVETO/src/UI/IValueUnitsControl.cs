using System;
using DALVETO.Sensor.Math;

namespace DALVETO.UI
{
    /// <summary>
    /// Defines an interface for user controls that display a value in various units type.
    /// Exposes one value both as display text and as a value-with-units pair.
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

using System;
using DALVETO.Sensor.Math;

namespace DALVETO.UI
{
    /// <summary>
    /// Exposes one value both as display text and as a value-with-units pair.
    /// </summary>
    public interface IValueUnitsControl
    {
        String Text { get; set; }
        ValueUnitsPair ValueUnitsPair { get; set; }
    }
}

using NationalInstruments.UI;
using DALVETO.Sensor;
using DALVETO.Sensor.Math;

namespace DALVETO.UI.CustomControls
{
    /// <summary>
    /// Provides a method for formatting watt values, including units (ie uW, mW, etc)
    /// </summary>
    public class WattsFormatString : FormatString
    {
        public override string FormatDouble(double watts)
        {
            // ScaleWatts picks the unit prefix; G5 keeps at most five significant digits of the
            // scaled value.
            ValueUnitsPair scaled = PowerSensorCalculator.ScaleWatts(watts);

            return scaled.Value.ToString("G5") + " " + EnumUtils.GetDescription(scaled.Units);
        }
    }
}

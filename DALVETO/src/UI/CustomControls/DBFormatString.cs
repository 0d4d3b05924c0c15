using NationalInstruments.UI;
using DALVETO.Sensor;

namespace DALVETO.UI.CustomControls
{
    /// <summary>
    /// Provides a method for formatting decibel values, including units
    /// </summary>
    public class DBFormatString : FormatString
    {
        public override string FormatDouble(double dB)
        {            
            // Uses the shorter Decibel description, so the unit stays compact on chart axes.
            return dB.ToString("G5") + " " + EnumUtils.GetDescription(MeasurementUnits.Decibel);
        }
    }

    /// <summary>
    /// Provides a method for formatting dBm valus
    /// </summary>
    public class DBMFormatString : DBFormatString
    {
        public override string FormatDouble(double dBm)
        {
            // The "m" is appended to the dB unit text, so it only reads as dBm when that
            // description is "dB".
            return base.FormatDouble(dBm) + "m";
        }
    }
}

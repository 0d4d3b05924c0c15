/*
 * Lists the units a reading can be expressed in. Each Description holds a fixed abbreviation
 * rather than a localization key, such as dBm for DecibelMilliWatts.
 */
using System.ComponentModel;

namespace DALVETO.Sensor
{
	public enum MeasurementUnits
	{
        [Description("")]
        None,
        [Description("uW")]
		MicroWatts,
        [Description("mW")]
		MilliWatts,
        [Description("W")]
		Watts,
        [Description("kW")]
		KiloWatts,
        [Description("dBm")]
		DecibelMilliWatts,
        [Description("dB")]
		Decibel,
        [Description("%")]
		Percentage,
		[Description("deg C")]
		Celcius,
        [Description("kHz")]
        KiloHertz
	}
}

/*
 * Two log file naming options; Default is zero, so an unset value selects it.
 */
namespace DALVETO.Sensor.Session
{
	public enum LogFileNameMode
	{
		Default,
		Custom
	}
}

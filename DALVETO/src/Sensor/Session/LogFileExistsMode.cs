/*
 * Offers Overwrite or Increment for an existing log file; Overwrite is the zero default.
 */
namespace DALVETO.Sensor.Session
{
	public enum LogFileExistsMode
	{
		Overwrite,
		Increment
	}
}

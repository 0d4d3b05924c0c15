/*
 * Classifies a log as Snapshot or Log; Unknown, at zero, covers an unset value.
 */
namespace DALVETO.Sensor.Session
{
	public enum SessionLogType
	{
		Unknown,
		Snapshot,
		Log
	}
}

/*
 * Lists five logging conditions; SampleTime is the zero default, and the others involve limits.
 */
namespace DALVETO.Sensor.Session
{
	public enum SessionLogEvent
	{
		SampleTime,
		SampleTimeTriggerAboveLimit,
		SampleTimeTiggerBelowLimit,
		FirstAndLastTriggerAboveLimit,
		FirstAndLastTriggerBelowLimit
	}
}

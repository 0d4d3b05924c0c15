/*
 * Lists five custom log field identifiers, none carrying a description attribute.
 */
namespace DALVETO.Sensor.Session
{
	public enum CustomLogFields
	{
		FNN,
		WorkOrderNumber,
		NodeCode,
		Equipment,
		AntennaLocation
	}
}

namespace DALVETO.Sensor
{
    /// <summary>
    /// Settings sent to a sensor by PowerSensor.SendConfiguration. Measurement and Units hold the
    /// numbers of the driver's MeasurementType and PowerUnits members.
    /// </summary>
    public class SensorConfiguration
    {
        public long Measurement;
        public long Units;
        public float Offset;
        public float Filter;
        public float CCDFLimit;
        public float ForwardScale;
        public float ReflectedScale;
    }
}

/*
 * Contract for a sensor that reports its model and accepts injected records.
 */
using System;

namespace DALVETO.Sensor
{
    public interface ISimulatablePowerSensor
    {
        String Model { get; }

        void SetData(SensorRecord record);
    }
}

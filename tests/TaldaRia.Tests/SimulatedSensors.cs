using System;

// The settings of the HIDLibrary and EldeVo.dll stand-ins for every test class. They are set once, before any
// test class goes on, so no reader thread reads the environment while it grows.
static class SimulatedSensors
{
    static SimulatedSensors()
    {
        Environment.SetEnvironmentVariable("HIDSIM_SENSORS", "5010:100:2.5,5011:10:0.5,5010:20:0.125");
        Environment.SetEnvironmentVariable("HIDSIM_ZERO_MS", "1000");
        Environment.SetEnvironmentVariable("ELDEVO_SIM_SENSORS", "5012:100:2.5,5016:40:0.25");
        Environment.SetEnvironmentVariable("ELDEVO_SIM_ZERO_MS", "1500");
    }

    internal static void Set() { }
}

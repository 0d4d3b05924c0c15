namespace DALVETO.Sensor
{
    /// <summary>
    /// The program's error log (DALVETO.UI.Logger), named in this namespace.
    /// </summary>
    public class Logger : DALVETO.UI.Logger
    {
    }
}

namespace DALVETO.Sensor
{
    /// <summary>
    /// The program's enum description helpers (DALVETO.UI.EnumUtils), named in this namespace.
    /// </summary>
    public class EnumUtils : DALVETO.UI.EnumUtils
    {
    }
}

using System;

namespace DALVETO.Util
{
    /// <summary>
    /// Enum helpers in extension form.
    /// </summary>
    public static class EnumExtensions
    {
        /// <summary>
        /// The shorter description of an enum value, as EnumUtils.GetDescription gives it.
        /// </summary>
        public static string GetDescription(this Enum value)
        {
            return DALVETO.UI.EnumUtils.GetDescription(value);
        }
    }
}

namespace DALVETO.UI.Chart
{
    /// <summary>
    /// Marks the chart namespace that the sensor windows import; the chart itself is
    /// DALVETO.UI.CustomControls.ChartDisplayPanel.
    /// </summary>
    internal static class ChartNamespace
    {
    }
}

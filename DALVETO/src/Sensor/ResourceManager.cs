/*
 * Returns localized strings for the current UI culture from the embedded
 * "DALVETO.Sensor.Resources" resources, throwing ArgumentException for missing or empty keys and
 * turning "<newline>" markers into CRLF breaks.
 */
using System;
using System.Text;
using System.Resources;
using System.Reflection;

namespace DALVETO.Sensor
{
  public class ResourceManager
  {
    private static System.Resources.ResourceManager manager = new System.Resources.ResourceManager("DALVETO.Sensor.Resources", Assembly.GetExecutingAssembly());

    public static string GetString(string key)
    {
      ResourceSet set = manager.GetResourceSet(System.Globalization.CultureInfo.CurrentUICulture, true, true);

      // The culture's resource set is searched first, ignoring case; the manager's own lookup runs
      // only when that search yields null.
      string sourceString = set.GetString(key, true) ?? manager.GetString(key, System.Globalization.CultureInfo.CurrentUICulture);

      if (string.IsNullOrEmpty(sourceString))
      {
        throw new System.ArgumentException("Resource does not exist: " + key);
      }
      
      sourceString = sourceString.Replace("<newline>", "\r\n");

      return sourceString;
    }
  }
}

/*
 * Turns a resource key into a DescriptionAttribute whose text is looked up through
 * ResourceManager.GetString at construction; several may sit on one target.
 */
using System;
using System.Text;
using System.ComponentModel;
using System.Resources;

namespace DALVETO.Sensor
{
    [Serializable]
    [AttributeUsage(AttributeTargets.All, Inherited = false, AllowMultiple = true)]
    public class LocalizableDescriptionAttribute : DescriptionAttribute
    {
        public LocalizableDescriptionAttribute(string resourceKey) :
            base(ResourceManager.GetString(resourceKey))
        {
        }
    }
}

using System;
using System.ComponentModel;
using System.Reflection;

namespace DALVETO.UI
{
    public class EnumUtils
    {
        /// <summary>
        /// Gets the Description (if one is set) or the name of an Enum value.
        /// If two DescriptionAttributes appear (i.e. localized and not localized), then the shorter
        /// is returned.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static string GetDescription(Enum value)
        {
            // Looks up the enum field by name; a combined flags value or an undefined number has
            // no field, so fieldInfo is null.
            FieldInfo fieldInfo = value.GetType().GetField(value.ToString());
            DescriptionAttribute[] attributes = (DescriptionAttribute[])fieldInfo.GetCustomAttributes(typeof(DescriptionAttribute), false);

            // Two attributes are taken as a short and a long form of one label; three or more fall
            // back to the name.
            if (attributes.Length == 2)
            {
                // On equal length the second attribute wins.
                if (attributes[0].Description.Length >= attributes[1].Description.Length)
                {
                    return attributes[1].Description;
                }
                else
                {
                    return attributes[0].Description;
                }
            }
            else if (attributes.Length == 1)
            {
                return attributes[0].Description;
            }
            else
            {
                return value.ToString();
            }
        }

        /// <summary>
        /// Gets the Description (if one is set) or the name of an Enum value.
        /// If two DescriptionAttributes appear (i.e. localized and not localized), then the most verbose
        /// is returned.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static string GetLongDescription(Enum value)
        {
            FieldInfo fieldInfo = value.GetType().GetField(value.ToString());
            DescriptionAttribute[] attributes = (DescriptionAttribute[])fieldInfo.GetCustomAttributes(typeof(DescriptionAttribute), false);

            if (attributes.Length == 2)
            {
                // On equal length the second attribute wins here too, so both methods return the
                // same text in that case.
                if (attributes[0].Description.Length > attributes[1].Description.Length)
                {
                    return attributes[0].Description;
                }
                else
                {
                    return attributes[1].Description;
                }
            }
            else if (attributes.Length == 1)
            {
                return attributes[0].Description;
            }
            else
            {
                return value.ToString();
            }
        }

        /// <summary>
        /// Invokes Enum.Parse, but before doing so checks to see if the input matches an Enum description.
        /// </summary>
        /// <param name="enumType"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        public static object Parse(Type enumType, string value)
        {
            return Parse(enumType, value, false);
        }

        /// <summary>
        /// Invokes Enum.Parse, but before doing so checks to see if the input matches an Enum description.
        /// </summary>
        /// <param name="enumType"></param>
        /// <param name="value"></param>
        /// <param name="ignoreCase"></param>
        /// <returns></returns>
        public static object Parse(Type enumType, string value, bool ignoreCase)
        {
            //first let's check to see if we were passed a custom description
            foreach (Enum val in Enum.GetValues(enumType))
            {
                // Descriptions are matched before names, so a description equal to another
                // member's name resolves to the described member.
                string description = GetDescription(val);
                if (ignoreCase)
                {
                    // Lowercasing uses the current culture on both sides.
                    description = description.ToLower();
                    if (description.Equals(value.ToLower()))
                    {
                        return val;
                    }
                }
                else
                {
                    if (description.Equals(value))
                    {
                        return val;
                    }
                }
            }

            //didn't find a description
            return Enum.Parse(enumType, value, ignoreCase);
        }
    }
}

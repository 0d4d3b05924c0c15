/*
 * Builds the sensor-specific window for a live sensor or a saved log by reflection. The class name
 * is "frm" plus a driver class name, and the constructor is picked by its argument type. Any
 * failure is logged and becomes a null result.
 */
using System;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Session;

namespace DALVETO.UI.Forms
{
    public partial class frmPowerSensor
    {
        #region PowerMeterForm Constructors

        /// <summary>
        /// The window class is found by name, as "frm" plus the sensor's runtime class name. It
        /// must live in DALVETO.UI.Forms in this assembly and take a PowerSensor constructor argument.
        /// </summary>
        public static frmPowerSensor CreateSensorSession(Sensor.PowerSensor sensor)
        {
            string modelType = sensor.GetType().Name;
            try
            {
                // With no assembly name, Type.GetType searches only the calling assembly and
                // mscorlib. An unknown name yields null, so the next line throws and the catch
                // handles it.
                Type t = Type.GetType("DALVETO.UI.Forms.frm" + modelType);
                System.Reflection.ConstructorInfo cinfo = t.GetConstructor(new Type[] { typeof(DALVETO.Sensor.PowerSensor) });
                return (frmPowerSensor)cinfo.Invoke(new object[] { sensor });
            }
            catch (Exception ex)
            {
                Logger.LogErr(ex);
            }
            return null;
        }

        public static frmPowerSensor CreateSensorSession(SensorLog log)
        {
            // A log has no sensor object, so the driver class name comes from the database entry
            // for the stored sensor type. An unknown type returns null without logging.
            string modelType = SensorDatabase.GetSensorDriverClass(log.SensorType);
            if (modelType == null)
                return null;
            try
            {
                Type t = Type.GetType("DALVETO.UI.Forms.frm" + modelType);
                System.Reflection.ConstructorInfo cinfo = t.GetConstructor(new Type[] { typeof(DALVETO.Sensor.Session.SensorLog) });
                return (frmPowerSensor)cinfo.Invoke(new object[] { log });
            }
            catch (Exception ex)
            {
                Logger.LogErr(ex);
            }
            return null;
        }


        #endregion PowerSensorFormFactory

        #region ISensorSession Members


        /// <summary>
        /// Explicit interface implementation that forwards to Form.Close.
        /// </summary>
        void ISensorSession.Close()
        {
            this.Close();
        }

        #endregion
    }
}

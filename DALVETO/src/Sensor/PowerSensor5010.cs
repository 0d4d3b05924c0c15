namespace DALVETO.Sensor {
    /// <summary class="PowerSensor5010">
    /// A sensor that communicates at USB HID user-level.
    /// </summary>
    public class PowerSensor5010 : PowerSensor {

        private static SensorCapabilities _capabilities;


        /// <summary class="PowerSensor5010">
        /// Initialize a new instance of the PowerSensor5010 class for the USB HID power sensor at the specified device path.
        /// </summary>
        public PowerSensor5010( string devicePath )
            : base( devicePath ) {

			_device = new TaldaRia.Bird_5010HID();
		}

        /// <summary class="PowerSensor5010">
        /// Gets a SensorCapabilites object containing the capabilities of this type of sensor in its current configuration.
        /// </summary>
        public static SensorCapabilities Capabilities {
            get {

                // Built once and shared by all instances. The check is not locked, so two threads
                // reading it at the same moment may each build a list.
                if ( _capabilities == null ) {

                    _capabilities = new SensorCapabilities();

                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.ForwardAverage );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.ReflectedAverage );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.PositivePeak );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.PeakAverage );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.NegativePeak );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.MatchEfficiency );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.VSWR );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.Rho );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.ReturnLoss );
                    _capabilities.Measurements.Add( DALVETO.Sensor.Measurement.ReflectedPercentage );
                }

                return _capabilities;
            }
        }
        public static System.Collections.Generic.List<string> GetDevicePathList(string searchModel)
        {
            System.Collections.Generic.List<string> list = new System.Collections.Generic.List<string>();

            string[] paths = null;
            // A null result from the device search gives an empty list, never null.
            paths = TaldaRia.Bird_5010HID.GetDeviceList("1422", searchModel);

            if (paths != null)
            {
                list.AddRange(paths);
            }

            return list;
        }
    }
}

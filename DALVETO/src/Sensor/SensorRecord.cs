/*
 * Represents one sensor reading as public, writable fields: timestamp, sensor type, measurement
 * type and units, computed power figures and raw A/D counts. Attributes shape its XML form for
 * XmlSerializer, and Copy duplicates a reading field by field. GetCSVHeaderString and ToCSV write
 * matching column headers and value rows. The calculators read these fields directly, average them
 * for smoothing and fall back to Empty when no reading exists.
 */
using System;
using System.Text;
using System.Collections;


using DALVETO.Sensor;
using DALVETO.Sensor.Session;

using System.Xml;
using System.Xml.Serialization;

namespace DALVETO.Sensor
{
    /// <summary>
    /// XmlSerializer writes Timestamp and Units as attributes of a RecordData element, skips the
    /// two XmlIgnore fields and writes the other public fields as child elements.
    /// </summary>
    [XmlRootAttribute("RecordData")]
    public class SensorRecord
    { 

        /// <summary>
        /// A single shared instance with public, writable fields, so changing a field here changes
        /// it for every user of Empty, including the calculators' fallback before any record
        /// arrives.
        /// </summary>
        public static SensorRecord Empty = new SensorRecord();
        [XmlAttribute("timestamp")]
        public long Timestamp;
        [XmlIgnore]
        public string SensorType;
        /// <summary>
        /// XmlSerializer cannot serialize a Hashtable, because it implements IDictionary, so this
        /// field must stay ignored for serialization to work.
        /// </summary>
        [XmlIgnore]
        public Hashtable CalculatedResults;

        [XmlAttribute("units")]
        public PowerSensor.PowerUnits Units;

        /// <summary>
        /// Enum fields, Measurement here and Units above, appear under their member names in XML
        /// and in ToCSV.
        /// </summary>
        public PowerSensor.MeasurementType Measurement;
        public byte Flags;

        public double Burst;
        public double Temperature;
       
        public double ForwardPower;
        public double ReflectedPower;
        public double PeakPower;
        public double Filter;
        public double CCDF;
        public double Crest;
        public double DutyCycle;
        public double FullScalePower;
        public double PositivePeakPower;
        public double NegativePeakPower;

        public int ForwardAD;
        public int ReflectedAD;
        public int PositivePeakAD;
        public int NegativePeakAD;
        public int TemperatureAD;

        /// <summary>
        /// Timestamp starts at -1 rather than 0. Every other numeric field keeps its default of
        /// zero, which is what Empty carries.
        /// </summary>
        public SensorRecord()
        {
            this.Timestamp = -1;
        }
        /// <summary>
        /// Copies every field except CalculatedResults, which is left null on the copy rather than
        /// shared with the original.
        /// </summary>
        public SensorRecord Copy()
        { 
            SensorRecord r = new SensorRecord();
            r.Timestamp = this.Timestamp;
            r.SensorType = this.SensorType;
            r.Measurement = this.Measurement;
            r.Units = this.Units;
            r.Flags = this.Flags;
            r.Burst = this.Burst;
            r.Temperature = this.Temperature;
            r.ForwardPower = this.ForwardPower;
            r.ReflectedPower = this.ReflectedPower;
            r.PeakPower = this.PeakPower;
            r.Filter = this.Filter;
            r.CCDF = this.CCDF;
            r.Crest = this.Crest;
            r.DutyCycle = this.DutyCycle;
            r.FullScalePower = this.FullScalePower;
            r.PositivePeakPower = this.PositivePeakPower;
            r.NegativePeakPower = this.NegativePeakPower;
            r.ForwardAD = this.ForwardAD;
            r.ReflectedAD = this.ReflectedAD;
            r.PositivePeakAD = this.PositivePeakAD;
            r.NegativePeakAD = this.NegativePeakAD;
            r.TemperatureAD = this.TemperatureAD;

            return r;
        }
        /// <summary>
        /// Returns a quoted title line ending in CRLF, then one line of 21 quoted labels from
        /// ResourceManager.GetString, in the same order as ToCSV writes its values. The last label
        /// has no trailing comma, and no line ending follows it.
        /// </summary>
        public string GetCSVHeaderString()
        { 
            string s = String.Format("\"{0}\"\r\n", ResourceManager.GetString("SensorData.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("Timestamp.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("Measurement.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("Units.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("Flags.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("Burst.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("Temperature.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("ForwardPower.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("ReflectedPower.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("PeakPower.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("Filter.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("CCDF.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("CrestFactor.ShortText"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("DutyCycle.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("FullScalePower.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("PositivePeakPower.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("NegativePeakPower.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("ForwardAD.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("ReflectedAD.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("PositivePeakAD.Text"));
            s += String.Format("\"{0}\",", ResourceManager.GetString("NegativePeakAD.Text"));
            s += String.Format("\"{0}\"", ResourceManager.GetString("TemperatureAD.Text"));
            
            return s;
        }
        /// <summary>
        /// Writes one row of 21 quoted fields with no trailing comma and no line ending, so the
        /// caller supplies the separator between rows.
        /// </summary>
        public string ToCSV()
        { 
            string s = "";
            s += String.Format("\"{0}\",", Timestamp);
            s += String.Format("\"{0}\",", Measurement);
            s += String.Format("\"{0}\",", Units);
            s += String.Format("\"{0}\",", Flags);
            // Numbers get one leading digit, one to four decimals and a signed exponent of at
            // least two digits: 1234.5 becomes 1.2345e+03 and 0.5 becomes 5.0e-01. Formatting
            // follows the current culture, so the decimal separator may be a comma; the quotes
            // keep such a value in one field.
            s += String.Format("\"{0:0.0###e+00}\",", Burst);
            s += String.Format("\"{0:0.0###e+00}\",", Temperature);
            s += String.Format("\"{0:0.0###e+00}\",", ForwardPower);
            s += String.Format("\"{0:0.0###e+00}\",", ReflectedPower);
            s += String.Format("\"{0:0.0###e+00}\",", PeakPower);
            s += String.Format("\"{0:0.0###e+00}\",", Filter);
            s += String.Format("\"{0:0.0###e+00}\",", CCDF);
            s += String.Format("\"{0:0.0###e+00}\",", Crest);
            s += String.Format("\"{0:0.0###e+00}\",", DutyCycle);
            s += String.Format("\"{0:0.0###e+00}\",", FullScalePower);
            s += String.Format("\"{0:0.0###e+00}\",", PositivePeakPower);
            s += String.Format("\"{0:0.0###e+00}\",", NegativePeakPower);
            // The int A/D counts go through the same format, so 512 is written as 5.12e+02.
            s += String.Format("\"{0:0.0###e+00}\",", ForwardAD);
            s += String.Format("\"{0:0.0###e+00}\",", ReflectedAD);
            s += String.Format("\"{0:0.0###e+00}\",", PositivePeakAD);
            s += String.Format("\"{0:0.0###e+00}\",", NegativePeakAD);
            s += String.Format("\"{0:0.0###e+00}\"", TemperatureAD);
            return s;
        }
       
    }
}

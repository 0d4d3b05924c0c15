/*
 * Keeps a shared, XML-backed catalogue of sensor models, each mapping a model string to a driver
 * class name, titled messages and capability limits. LoadDatabase has to run first: it
 * deserializes the language-specific file and rebuilds the built-in default list when the file is
 * absent, unreadable or stamped with a version other than the running assembly's. A rebuild writes
 * the list back to disk and adds the version stamp. The public lookups read the static _database
 * and give null or empty results until it is loaded. Driver types are found by reflection as
 * classes in the DALVETO.Sensor namespace.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Serialization;
using System.IO;
using System.Reflection;


namespace DALVETO.Sensor
{
  /// <summary>
  /// The catalogue is itself the list of Sensor entries, so XmlSerializer writes each entry as a
  /// child of the SensorDatabase root; the version attribute is not a member and is added to the
  /// file afterwards.
  /// </summary>
  [XmlRoot("SensorDatabase")]
  public class SensorDatabase : List<SensorDatabase.Sensor>
  {
    /// <summary>
    /// Title/text pair attached to a sensor; the parameterless constructor is what XmlSerializer
    /// uses when reading entries back.
    /// </summary>
    public class Message
    {
      private string _title;
      private string _text;

      public Message()
      {        
      }

      public Message(string title, string text)
      {
        _title = title;
        _text = text;
      }

      public string Title
      {
        get { return _title; }
        set { _title = value; }
      }

      public string Text
      {
        get { return _text; }
        set { _text = value; }
      }
    }

    /// <summary>
    /// One catalogue entry. The default constructor creates an empty message list and empty
    /// capabilities, so AddMessage and AddLimit work right after construction.
    /// </summary>
    public class Sensor
    {

      private string _model;
      private string _driverName;

      private List<Message> _messages;

      private SensorCapabilities _capabilities;


      public Sensor()
      {
        _messages = new List<Message>();
        _capabilities = new SensorCapabilities();
      }

      public Sensor(string model, string driverName): this()
      {
        _model = model;
        _driverName = driverName;
      }

      /// <summary>
      /// Model and driver are written as attributes of the entry element, while Messages and
      /// Capabilities become child elements.
      /// </summary>
      [XmlAttribute("model")]
      public string Model
      {
        get { return _model; }
        set { _model = value; }
      }

      [XmlAttribute("driver")]
      public string Driver
      {
        get { return _driverName; }
        set { _driverName = value; }
      }


      public List<Message> Messages
      {
        get { return _messages; }
        set { _messages = value; }
      }

      public SensorCapabilities Capabilities
      {
        get { return _capabilities; }
        set { _capabilities = value; }
      }

      public void AddMessage(string title, string text)
      {
        _messages.Add(new Message(title, text));
      }

      /// <summary>
      /// Returns the text of the first message whose title matches exactly, case-sensitively;
      /// returns null when no title matches.
      /// </summary>
      public string GetMessage(string title)
      {
        foreach (Message mess in _messages)
        {
          if (mess.Title.Equals(title))
          {
            return mess.Text;
          }
        }

        return null;
      }
    }

    /// <summary>
    /// The {0} slot takes the configured language code, so a code of "de" gives the file name
    /// "Sensors.de.xml".
    /// </summary>
    private static string SENSOR_DATABASE_FILE_TEMPLATE = "Sensors.{0}.xml";

    /// <summary>
    /// Shared catalogue read by every public lookup; null until LoadDatabase assigns it.
    /// </summary>
    private static SensorDatabase _database = null;

    static private string DatabaseFilename
    {
      get { return String.Format(SENSOR_DATABASE_FILE_TEMPLATE, Properties.Settings.Default.LanguageCode); }
    }

    /// <summary>
    /// Linear search in which the first exact, case-sensitive model match wins. An unknown model
    /// logs a localized error, but an unloaded database returns null silently.
    /// </summary>
    private static Sensor GetSensor(string model)
    {
      if (_database == null)
        return null;

      foreach (Sensor sensor in _database)
      {
        if (sensor.Model.Equals(model))
        {
          return sensor;
        }
      }

      Logger.LogErr(string.Format(ResourceManager.GetString("SensorModelNotFound.Text"),model));

      return null;
    }

    /// <summary>
    /// Reads the public static Capabilities property of a driver type by reflection;
    /// FlattenHierarchy lets a static property declared on a base class be found. A null type gives
    /// null.
    /// </summary>
    private static SensorCapabilities GetSensorCapabilities(Type driverClassType)
    {
      if (driverClassType == null)
        return null;

      PropertyInfo propInfo = driverClassType.GetProperty("Capabilities", 
                                                          BindingFlags.Public | BindingFlags.Static | BindingFlags.FlattenHierarchy);
      MethodInfo getMethod = propInfo.GetGetMethod();

      return (SensorCapabilities)getMethod.Invoke(null, new object[] {});
    }

    /// <summary>
    /// Builds the built-in catalogue. Several models share one driver class, and each entry starts
    /// from a copy of that driver's capabilities before its own limits are added. After building,
    /// the list is written to the language file and the version is stamped.
    /// </summary>
    private static SensorDatabase CreateDefaultSensorDatabase()
    {
     SensorDatabase defaultDatabase = new SensorDatabase();

      Sensor sensor = null;      
      
      // AddSensor copies the driver's capabilities, so the limits added to this entry leave the
      // driver's static object and the other entries unchanged.
      sensor = defaultDatabase.AddSensor("5010", "PowerSensor5010");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5010Reminder.Text"));

      sensor = defaultDatabase.AddSensor("5010B", "PowerSensor5010");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5010BReminder.Text"));
      
     
      sensor = defaultDatabase.AddSensor("5014", "PowerSensor5010");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5014Reminder.Text"));

     
      sensor = defaultDatabase.AddSensor("5011", "PowerSensor5011");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5011Reminder.Text"));      
      // Model 5011's forward-average range runs from a lower limit of 10 µW to an upper limit of
      // 10 mW.
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Lower, 
                                   MeasurementUnits.MicroWatts , 
                                   10.0);
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.MilliWatts, 
                                   10.0);

      sensor = defaultDatabase.AddSensor("5015", "PowerSensor5011");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5015Reminder.Text"));
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Lower, 
                                   MeasurementUnits.MicroWatts, 
                                   10.0);
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.MilliWatts, 
                                   10.0);
      

      sensor = defaultDatabase.AddSensor("5012", "PowerSensor5012");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5012Reminder.Text"));
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Lower, 
                                   MeasurementUnits.MilliWatts, 
                                   150);
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   150);
      // Besides its forward-average range of 150 mW to 150 W, model 5012 also gets an upper Peak
      // limit of 400 W.
      sensor.Capabilities.AddLimit(Measurement.Peak, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   400);

      sensor = defaultDatabase.AddSensor("5016", "PowerSensor5012");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5016Reminder.Text"));
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Lower, 
                                   MeasurementUnits.MilliWatts, 
                                   25);
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   25);
      sensor.Capabilities.AddLimit(Measurement.Peak, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   60);

      sensor = defaultDatabase.AddSensor("5017", "PowerSensor5012");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5017Reminder.Text"));
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Lower, 
                                   MeasurementUnits.MilliWatts, 
                                   500);
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   500);
      // The units differ within one entry: here the forward-average range is 500 mW to 500 W, but
      // the Peak limit is 1.3 kW.
      sensor.Capabilities.AddLimit(Measurement.Peak, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.KiloWatts, 
                                   1.3);

      sensor = defaultDatabase.AddSensor("5018", "PowerSensor5012");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5018Reminder.Text"));
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Lower, 
                                   MeasurementUnits.MilliWatts, 
                                   100);
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   25);
      sensor.Capabilities.AddLimit(Measurement.Peak, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   60);

      sensor = defaultDatabase.AddSensor("5019", "PowerSensor5012");
      sensor.AddMessage("Reminder", ResourceManager.GetString("5019Reminder.Text"));
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Lower, 
                                   MeasurementUnits.MilliWatts, 
                                   100);
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   100);
      sensor.Capabilities.AddLimit(Measurement.Peak, 
                                   Session.SensorLimit.SensorLimitType.Upper, 
                                   MeasurementUnits.Watts, 
                                   300);

      sensor = defaultDatabase.AddSensor("7020", "PowerSensor7020");
      sensor.AddMessage("Reminder", ResourceManager.GetString("7020Reminder.Text"));
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage,
                                    Session.SensorLimit.SensorLimitType.Lower,
                                    MeasurementUnits.MilliWatts,
                                    150);
      sensor.Capabilities.AddLimit(Measurement.ForwardAverage,
                                   Session.SensorLimit.SensorLimitType.Upper,
                                   MeasurementUnits.Watts,
                                   150);

      // Any write failure is only logged, and the in-memory defaults are still returned. A file
      // that is missing or has no stamp is therefore rebuilt on the next load.
      try
      {
        XmlSerializer xmlSerializer = new XmlSerializer(typeof(SensorDatabase));
        // Overwrites any existing file in UTF-16, the same encoding LoadDatabase reads with.
        TextWriter writer = new StreamWriter(DatabaseFilename, false, Encoding.Unicode);

        XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
        // An empty prefix mapped to an empty namespace stops the serializer from adding its
        // default xsi/xsd namespace declarations to the root.
        ns.Add("", "");

        xmlSerializer.Serialize(writer, defaultDatabase, ns);
        writer.Close();

        // The file is reopened as a DOM because the version attribute is not part of the
        // serialized type and has to be added afterwards.
        System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
        doc.Load(DatabaseFilename);

        System.Xml.XPath.XPathNavigator nav = doc.CreateNavigator();
        Assembly a = Assembly.GetExecutingAssembly();

        nav.MoveToChild("SensorDatabase", "");
        // The program's version is stamped here and compared on load to decide whether to
        // rebuild.
        nav.CreateAttribute("", "version", "", a.GetName().Version.ToString());

        doc.Save(DatabaseFilename);
      }
      catch (Exception e)
      {
        Logger.LogErr(e);
      }


      return defaultDatabase;
    }

    /// <summary>
    /// Returns the driver class name stored for the model, or null when the model is unknown or the
    /// database is not loaded.
    /// </summary>
    public static string GetSensorDriverClass(string model)
    {
      Sensor sensor = GetSensor(model);
      if (sensor != null)
      {
        return sensor.Driver;
      }

      return null;
    }    

    
    /// <summary>
    /// Must be called before any lookup. There are three outcomes: a missing file builds the
    /// defaults, a matching version keeps the deserialized list, and a version mismatch or any
    /// error replaces the list with freshly built defaults.
    /// </summary>
    public static void LoadDatabase()
    {     
      if (!File.Exists(DatabaseFilename))
        _database = CreateDefaultSensorDatabase();
      else
      {
        try
        {
          XmlSerializer xmlSerializer = new XmlSerializer(typeof(SensorDatabase));
          // The reader has to use UTF-16 because that is how CreateDefaultSensorDatabase writes
          // the file.
          StreamReader reader = new StreamReader(DatabaseFilename, Encoding.Unicode);
          _database = (SensorDatabase)xmlSerializer.Deserialize(reader);
          reader.Close();

          System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
          // With no resolver, loading the DOM fetches no external resources that the file refers
          // to.
          doc.XmlResolver = null;
          doc.Load(DatabaseFilename);

          System.Xml.XPath.XPathNavigator nav = doc.CreateNavigator();
          Assembly a = Assembly.GetExecutingAssembly();

          nav.MoveToChild("SensorDatabase", "");
          // GetAttribute returns an empty string when the attribute is absent, so an unstamped
          // file counts as a mismatch and is rebuilt.
          string version = nav.GetAttribute("version", "");

          if (!version.Equals(a.GetName().Version.ToString()))
          {
            // Store old Database file as .backup
            File.Copy(DatabaseFilename, DatabaseFilename + ".backup",  true);
            // The rebuild overwrites the language file; the .backup copy is itself overwritten on
            // each mismatch, so only the latest replaced file is kept.
            _database = CreateDefaultSensorDatabase();
          }
        }
        catch (Exception e)
        {
          // On parse, I/O or navigation errors the file is rebuilt from defaults without first
          // copying it to .backup.
          Logger.LogErr(e);
          _database = CreateDefaultSensorDatabase();          
        }
      }
    }

    /// <summary>
    /// Returns the model names sorted with the default string comparer, or null when nothing has
    /// been loaded.
    /// </summary>
    public static string[] GetSupportedModels() 
    {
      if (_database == null)
        return null;

      List<string> models = new List<string>();

      foreach (Sensor sensor in _database)
      {
        models.Add(sensor.Model);
      }

      models.Sort();

      return models.ToArray();
    }

    /// <summary>
    /// Looks up the model's driver name, resolves it to a type in the DALVETO.Sensor namespace, and
    /// calls that type's constructor taking one string, passing devicePath. The result is null when
    /// the type cannot be resolved.
    /// </summary>
    public static PowerSensor CreatePowerSensor(string model, string devicePath)
    {
      string driverClass = GetSensorDriverClass(model);

      Type t = Type.GetType("DALVETO.Sensor." + driverClass);

      if (t == null)
        return null;

      ConstructorInfo ctor = t.GetConstructor(new Type[] { typeof(string) });

      return (PowerSensor)ctor.Invoke(new object[] { devicePath });
    }

    /// <summary>
    /// A known model returns its entry's own capabilities object rather than a copy, so changes
    /// made to the result alter the catalogue. An unknown model, or an unloaded database, returns a
    /// new empty SensorCapabilities.
    /// </summary>
    public static SensorCapabilities GetSensorCapabilities(string model)
    {
      Sensor sensor = GetSensor(model);

      if (sensor != null)
        return sensor.Capabilities;

      string driverClass = GetSensorDriverClass(model);

      if (driverClass == null)
        return new SensorCapabilities();

      Type t = Type.GetType("DALVETO.Sensor." + driverClass);

      return GetSensorCapabilities(t);
    }

    /// <summary>
    /// The results keep two misses apart: an unknown model gives an empty string, while a known
    /// model without that message title gives null.
    /// </summary>
    public static string GetMessage(string model, string title)
    {
      Sensor sensor = GetSensor(model);

      if (sensor != null)
        return sensor.GetMessage(title);

      return string.Empty;
    }
    /// <summary>
    /// Used only while building the default catalogue. The entry receives a copy of the named
    /// driver's static capabilities and is then appended to this list.
    /// </summary>
    private Sensor AddSensor(string model, string driverName)
    {
      Sensor sensor = new Sensor(model, driverName);
      sensor.Capabilities = GetSensorCapabilities(Type.GetType("DALVETO.Sensor." + driverName)).Copy();
      
      this.Add(sensor);

      return sensor;
    }
  }
}

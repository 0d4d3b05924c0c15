// Stand-in for the mind-mapping host's interop: documents that hold topic trees. A map is saved
// and read back in a plain XML format of this stand-in's own (one <topic> element per topic), so
// whatever the add-in saves it can open again. Looks (shapes, colours, zoom) are accepted and
// not kept.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Mindjet.MindManager.Interop
{
    public class Documents : IEnumerable
    {
        readonly Application app;
        readonly bool visibleOnly;
        internal Documents(Application app, bool visibleOnly) { this.app = app; this.visibleOnly = visibleOnly; }

        IEnumerable<Document> Items => app.docs.Where(d => d.Visible || !visibleOnly);
        /// <summary>Documents(VisibleOnly): the open documents, or with False also the hidden ones.</summary>
        public Documents this[bool visible] => visible ? app.Documents : app.AllDocuments;
        public int Count => Items.Count();
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();

        /// <summary>Opens a saved map; an open copy of the same file is returned as it stands.</summary>
        public Document Open(string fileName, string password = "", bool visible = true)
        {
            // The password argument is not used: any map opens the same way whatever is passed,
            // whereas the host's Open uses it to open password-protected maps.
            string full = Path.GetFullPath(fileName.Replace('\\', Path.DirectorySeparatorChar));
            var open = app.docs.FirstOrDefault(d => string.Equals(d.FilePath, full, StringComparison.Ordinal));
            if (open != null)
            {
                if (visible) { open.Visible = true; app.ActiveDocument = open; app.OnDocumentsChanged(); }
                return open;
            }
            if (!File.Exists(full)) throw new FileNotFoundException("The map could not be opened: " + fileName, fileName);
            var doc = new Document(app) { Visible = visible, FullName = fileName };
            doc.Load(full);
            return Added(doc);
        }

        public Document Add(bool visible = true)
        {
            var doc = new Document(app) { Visible = visible };
            doc.CentralTopic.Text = "Central Topic";
            doc.IsModified = true;
            return Added(doc);
        }

        Document Added(Document doc)
        {
            app.docs.Add(doc);
            if (doc.Visible) app.ActiveDocument = doc;
            app.OnDocumentsChanged();
            return doc;
        }
    }

    public class Document
    {
        readonly Application app;
        internal Document(Application app)
        {
            this.app = app;
            CentralTopic = new Topic(this, null);
            Selection = new Selection(this);
        }

        internal bool Visible { get; set; }
        public Application Application => app;
        public Topic CentralTopic { get; private set; }
        public Selection Selection { get; private set; }
        public Background Background { get; } = new Background();
        /// <summary>The file name as the add-in gave it; FilePath is that file on this machine.</summary>
        public string FullName { get; internal set; } = "";
        internal string FilePath => Path.GetFullPath(FullName.Replace('\\', Path.DirectorySeparatorChar));
        public string Name => FullName.Length == 0 ? "Map" : Path.GetFileName(FilePath);
        public bool IsModified { get; internal set; }

        public void Activate() { Visible = true; app.ActiveDocument = this; app.OnDocumentsChanged(); }
        public void Zoom(MmZoomOption option) { }
        /// <summary>
        /// Both arguments are ignored, so the returned Range always spans every topic, the central
        /// one included, because FindByGuid searches AllTopics. The host's Range returns only the
        /// topics of the requested kind, for example the selection.
        /// </summary>
        public Range Range(MmRange range, bool includeCentral = true) => new Range(this);
        public Transaction NewTransaction(string name) => new Transaction(this, name);

        public void Save()
        {
            if (FullName.Length == 0) throw new InvalidOperationException("The map has no file name yet: use SaveAs.");
            string dir = Path.GetDirectoryName(FilePath);
            if (!Directory.Exists(dir)) throw new DirectoryNotFoundException("The folder does not exist: " + dir);
            new XDocument(new XElement("map", CentralTopic.ToXml())).Save(FilePath);
            IsModified = false;
        }

        public void SaveAs(string fileName, bool overwrite = true)
        {
            string old = FullName;
            FullName = fileName;
            try { Save(); }
            catch { FullName = old; throw; }
            app.OnDocumentsChanged();
        }

        public void Close()
        {
            app.docs.Remove(this);
            if (app.ActiveDocument == this) app.ActiveDocument = app.docs.LastOrDefault(d => d.Visible);
            app.OnDocumentsChanged();
        }

        internal void Load(string file)
        {
            var root = new FileInfo(file).Length == 0 ? null : XDocument.Load(file).Root?.Element("topic");
            if (root != null) CentralTopic.FromXml(root);
            else CentralTopic.Text = Path.GetFileNameWithoutExtension(file);
        }

        internal IEnumerable<Topic> AllTopics() => new[] { CentralTopic }.Concat(CentralTopic.Descendants());
    }

    public class Selection
    {
        readonly Document doc;
        internal Topic selected;
        internal Selection(Document doc) { this.doc = doc; }
        /// <summary>The selected topic; a map where nothing was picked has its central topic selected.</summary>
        public Topic PrimaryTopic => selected != null && selected.Document == doc && doc.AllTopics().Contains(selected) ? selected : doc.CentralTopic;
    }

    public class Range
    {
        readonly Document doc;
        internal Range(Document doc) { this.doc = doc; }
        public Topic FindByGuid(string guid) => doc.AllTopics().FirstOrDefault(t => t.Guid == guid);
    }

    public class Background
    {
        public void RemoveImage() { }
    }

    public delegate void ITransactionEvents_ExecuteEventHandler(Document pDocument);

    /// <summary>An undoable change: Start hands the document to whoever handles Execute.</summary>
    public class Transaction
    {
        readonly Document doc;
        public string Name { get; private set; }
        internal Transaction(Document doc, string name) { this.doc = doc; Name = name; }
        public event ITransactionEvents_ExecuteEventHandler Execute;
        public void Start()
        {
            // No undo step is recorded here; the host's Start gathers the changes made by the
            // Execute handler into one step the user can undo.
            Execute?.Invoke(doc);
            doc.IsModified = true;
        }
    }

    public class Topic
    {
        internal Topic(Document doc, Topic parent) { Document = doc; ParentTopic = parent; }

        public Document Document { get; private set; }
        public Topic ParentTopic { get; private set; }
        public string Text { get; set; } = "";
        public string Guid { get; private set; } = System.Guid.NewGuid().ToString("B").ToUpperInvariant();
        public bool Collapsed { get; set; }
        public Topics SubTopics { get; } = new Topics();
        public Topics AllSubTopics => new Topics(Descendants());
        public Hyperlink Hyperlink { get; private set; }
        public Icons Icons { get; } = new Icons();
        public Icons UserIcons => Icons;
        public TextLabels TextLabels { get; } = new TextLabels();
        public Notes Notes { get; } = new Notes();
        public Task Task { get; } = new Task();
        public Shape Shape { get; } = new Shape();
        public FillColor FillColor { get; } = new FillColor();
        public SubTopicsLayout SubTopicsLayout { get; } = new SubTopicsLayout();
        public DataContainer DataContainer { get; } = new DataContainer();
        public TopicBusinessType BusinessTopic => new TopicBusinessType(this);
        /// <summary>Names of the control-strip types shown on this topic.</summary>
        public IList<string> ControlStrips { get; } = new List<string>();

        public bool IsSelected
        {
            get { return Document.Selection.PrimaryTopic == this; }
            set { if (value) Document.Selection.selected = this; else if (IsSelected) Document.Selection.selected = null; }
        }

        public Topic AddSubTopic(string text)
        {
            var t = new Topic(Document, this) { Text = text ?? "" };
            SubTopics.list.Add(t);
            Document.IsModified = true;
            return t;
        }
        /// <summary>
        /// This does the same as AddSubTopic and always appends at the end of SubTopics. The host's
        /// balanced variant instead places the new topic on the side of the central topic that has
        /// fewer subtopics.
        /// </summary>
        public Topic AddBalancedSubTopic(string text) => AddSubTopic(text);
        public void Focus() { Document.Selection.selected = this; }

        public Hyperlink CreateHyperlink(string address)
        {
            Hyperlink = new Hyperlink { Address = address };
            return Hyperlink;
        }

        /// <summary>Shows a control strip of a registered type on this topic (the host member add-ins attach strips with).</summary>
        public void AddControlStrip(ControlStripType stripType)
        {
            if (!ControlStrips.Contains(stripType.Name)) ControlStrips.Add(stripType.Name);
        }

        internal IEnumerable<Topic> Descendants() => SubTopics.list.SelectMany(t => new[] { t }.Concat(t.Descendants()));

        internal XElement ToXml()
        {
            var e = new XElement("topic", new XAttribute("text", Text), new XAttribute("guid", Guid));
            if (Hyperlink != null) e.Add(new XElement("hyperlink", new XAttribute("absolute", Hyperlink.Absolute), Hyperlink.Address));
            if (Notes.Text.Length > 0) e.Add(new XElement("notes", Notes.Text));
            foreach (var i in Icons.list) e.Add(new XElement("icon", (int)i));
            foreach (var l in TextLabels.list) e.Add(new XElement("label", l));
            foreach (var s in ControlStrips) e.Add(new XElement("strip", s));
            if (DataContainer.BusinessTypeUri != null) e.Add(new XElement("business", DataContainer.BusinessTypeUri));
            foreach (var p in DataContainer.CustomProperties.values) e.Add(new XElement("property", new XAttribute("key", p.Key), p.Value));
            if (Task.IsSet) e.Add(Task.ToXml());
            foreach (var t in SubTopics.list) e.Add(t.ToXml());
            return e;
        }

        internal void FromXml(XElement e)
        {
            Text = (string)e.Attribute("text") ?? "";
            Guid = (string)e.Attribute("guid") ?? Guid;
            var h = e.Element("hyperlink");
            if (h != null) CreateHyperlink(h.Value).Absolute = (bool?)h.Attribute("absolute") ?? false;
            Notes.Text = (string)e.Element("notes") ?? "";
            foreach (var i in e.Elements("icon")) Icons.list.Add((MmStockIcon)(int)i);
            foreach (var l in e.Elements("label")) TextLabels.list.Add(l.Value);
            foreach (var s in e.Elements("strip")) ControlStrips.Add(s.Value);
            var b = e.Element("business");
            if (b != null) DataContainer.BusinessTypeUri = b.Value;
            foreach (var p in e.Elements("property")) DataContainer.CustomProperties.values[(string)p.Attribute("key")] = p.Value;
            if (e.Element("task") != null) Task.FromXml(e.Element("task"));
            foreach (var c in e.Elements("topic")) { var t = new Topic(Document, this); t.FromXml(c); SubTopics.list.Add(t); }
        }

        public override string ToString() => Text;
    }

    public class Topics : IEnumerable
    {
        internal readonly List<Topic> list;
        internal Topics() { list = new List<Topic>(); }
        internal Topics(IEnumerable<Topic> items) { list = items.ToList(); }
        public int Count => list.Count;
        public Topic this[int index] => list[index];
        public IEnumerator GetEnumerator() => list.ToList().GetEnumerator();
    }

    public class Hyperlink
    {
        public string Address { get; set; }
        public bool Absolute { get; set; }
    }

    public class Icons : IEnumerable
    {
        internal readonly List<MmStockIcon> list = new List<MmStockIcon>();
        /// <summary>Icons(VisibleOnly): the same icon list.</summary>
        public Icons this[bool visibleOnly] => this;
        public void AddStockIcon(MmStockIcon icon, bool atEnd = true) { list.Add(icon); }
        public int Count => list.Count;
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class TextLabels : IEnumerable
    {
        internal readonly List<string> list = new List<string>();
        public void AddTextLabel(string label, bool unique = true) { if (!(unique && list.Contains(label))) list.Add(label); }
        public bool ContainsTextLabel(string label) => list.Contains(label);
        public int Count => list.Count;
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Notes
    {
        public string Text { get; set; } = "";
        public void Delete() { Text = ""; }
        public void Insert(string text) { Text = text + Text; }
        public void Commit() { }
    }

    public class Task
    {
        public MmTaskPriority Priority { get; set; }
        public DateTime StartDate { get; set; }
        public DateTime DueDate { get; set; }
        public int Complete { get; set; }
        public MmDurationUnit DurationUnit { get; set; }
        public string Resources { get; set; } = "";
        public int Duration { get; private set; }
        public void SetDuration(MmDurationUnit unit, int duration) { DurationUnit = unit; Duration = duration; }

        internal bool IsSet => Priority != 0 || StartDate != default(DateTime) || DueDate != default(DateTime) || Complete != 0 || Duration != 0 || Resources.Length > 0;
        internal XElement ToXml() => new XElement("task", new XAttribute("priority", (int)Priority), new XAttribute("start", StartDate.ToString("o")),
            new XAttribute("due", DueDate.ToString("o")), new XAttribute("complete", Complete), new XAttribute("unit", (int)DurationUnit),
            new XAttribute("duration", Duration), new XAttribute("resources", Resources));
        internal void FromXml(XElement e)
        {
            Priority = (MmTaskPriority)(int)e.Attribute("priority");
            StartDate = DateTime.Parse((string)e.Attribute("start"), null, System.Globalization.DateTimeStyles.RoundtripKind);
            DueDate = DateTime.Parse((string)e.Attribute("due"), null, System.Globalization.DateTimeStyles.RoundtripKind);
            Complete = (int)e.Attribute("complete");
            SetDuration((MmDurationUnit)(int)e.Attribute("unit"), (int)e.Attribute("duration"));
            Resources = (string)e.Attribute("resources");
        }
    }

    public class Shape
    {
        public void SetTypes(MmStandardTopicShape standard, MmFloatingTopicShape floating = 0, MmCalloutTopicShape callout = 0) { }
    }

    public class FillColor
    {
        public void SetARGB(int alpha, int red, int green, int blue) { }
    }

    public class SubTopicsLayout
    {
        public MmCentralTopicGrowthDirection CentralTopicGrowthDirection { get; set; }
        public MmTopicGrowthDirection TopicGrowthDirection { get; set; }
    }

    public class DataContainer
    {
        internal string BusinessTypeUri;
        internal MmDataContainerType type;
        public MmDataContainerType DataContainerType => type;
        public CustomProperties CustomProperties { get; } = new CustomProperties();
    }

    public class CustomProperties
    {
        internal readonly Dictionary<string, string> values = new Dictionary<string, string>();
        public void SetCustomPropertyValue(string key, object value) { values[key] = Convert.ToString(value); }
        public string GetCustomPropertyValue(string key) { string v; return values.TryGetValue(key, out v) ? v : null; }
    }

    /// <summary>The business type a topic is tagged with (Topic.BusinessTopic).</summary>
    public class TopicBusinessType
    {
        readonly Topic topic;
        internal TopicBusinessType(Topic topic) { this.topic = topic; }
        public string BusinessTypeUri
        {
            get { return topic.DataContainer.BusinessTypeUri; }
            set
            {
                var type = topic.Document.Application.BusinessTypeRegistry[value];
                if (type == null) throw new ArgumentException("Business type not registered: " + value);
                topic.DataContainer.BusinessTypeUri = value;
                topic.DataContainer.type = type.DataContainerType;
            }
        }
    }
}

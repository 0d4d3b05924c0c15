// Stand-in for the mind-mapping host's interop: the application object with its command list,
// ribbon, control-strip and business-type registries and task panes. It only remembers what an
// add-in registers, so that a host window can show it and raise its commands.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Mindjet.MindManager.Interop
{
    public class Application
    {
        public Application()
        {
            Documents = new Documents(this, true);
            AllDocuments = new Documents(this, false);
        }

        internal readonly List<Document> docs = new List<Document>();
        public Documents Documents { get; private set; }
        public Documents AllDocuments { get; private set; }
        public Document ActiveDocument { get; internal set; }
        public Commands Commands { get; } = new Commands();
        public ControlStripTypeRegistry ControlStripTypeRegistry { get; } = new ControlStripTypeRegistry();
        public TaskPanes TaskPanes { get; } = new TaskPanes();
        public Ribbon Ribbon { get; } = new Ribbon();
        public BusinessTypeRegistry BusinessTypeRegistry { get; } = new BusinessTypeRegistry();

        /// <summary>Raised when a document is opened, added or closed (the host window redraws).</summary>
        public event Action DocumentsChanged;
        internal void OnDocumentsChanged() { DocumentsChanged?.Invoke(); }
    }

    public delegate void ICommandEvents_ExecuteEventHandler();
    public delegate void ICommandEvents_UpdateStateEventHandler(ref bool pEnabled, ref bool pChecked);

    public class Command
    {
        public string Name { get; internal set; }
        public string ProgId { get; internal set; }
        public string Caption { get; set; }
        public string ToolTip { get; set; }
        public string ImagePath { get; set; }
        public string LargeImagePath { get; set; }
        public bool BasicCommand { get; set; }
        public event ICommandEvents_ExecuteEventHandler Execute;
        public event ICommandEvents_UpdateStateEventHandler UpdateState;

        /// <summary>The host asks the state first; a command nobody answers for stays enabled.</summary>
        public bool QueryState(out bool isChecked)
        {
            bool enabled = true; isChecked = false;
            UpdateState?.Invoke(ref enabled, ref isChecked);
            return enabled;
        }

        /// <summary>What the host does on a click: ask the state, then raise Execute when enabled.</summary>
        public bool Click()
        {
            bool isChecked;
            if (!QueryState(out isChecked)) return false;
            Execute?.Invoke();
            return true;
        }
    }

    public class Commands : IEnumerable
    {
        readonly List<Command> list = new List<Command>();
        public Command Add(string progId, string name)
        {
            var c = new Command { ProgId = progId, Name = name };
            list.Add(c);
            return c;
        }
        public int Count => list.Count;
        public Command this[string name] => list.Find(c => c.Name == name);
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Control { }
    public class CommandBar { }

    public class ControlStripType
    {
        public string Name { get; internal set; }
        public string FriendlyName { get; set; }
        public Command Command { get; set; }
    }

    public class ControlStripTypeRegistry : IEnumerable
    {
        readonly Dictionary<string, ControlStripType> types = new Dictionary<string, ControlStripType>();
        /// <summary>
        /// The iconPath and flag arguments are ignored in this stub, so a registered strip type
        /// keeps only its name, unlike the host, which shows the strip with the icon at iconPath.
        /// </summary>
        public ControlStripType RegisterControlStripType(string name, string iconPath, bool flag)
        {
            var t = new ControlStripType { Name = name };
            types[name] = t;
            return t;
        }
        public void UnRegisterControlStripType(string name) { types.Remove(name); }
        public int Count => types.Count;
        public ControlStripType this[string name] { get { ControlStripType t; return types.TryGetValue(name, out t) ? t : null; } }
        public IEnumerator GetEnumerator() => types.Values.GetEnumerator();
    }

    public class TaskPane
    {
        public int Hwnd { get; internal set; }
        public string Caption { get; internal set; }
        public string Name { get; internal set; }
        public bool Visible { get; set; } = true;
        public bool TabVisible { get; set; } = true;
        /// <summary>
        /// Activate does nothing in this stub, while the host brings the task pane to the front.
        /// </summary>
        public void Activate() { }
    }

    public class TaskPanes : IEnumerable
    {
        readonly List<TaskPane> list = new List<TaskPane>();
        /// <summary>
        /// The iconPath is dropped in this stub, so the pane keeps no icon, unlike the host, which
        /// shows it on the pane's tab.
        /// </summary>
        public TaskPane Add(int hwnd, string iconPath, string caption, string name)
        {
            var p = new TaskPane { Hwnd = hwnd, Caption = caption, Name = name };
            list.Add(p);
            return p;
        }
        public int Count => list.Count;
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Ribbon
    {
        public RibbonTabs Tabs { get; } = new RibbonTabs();
    }

    public class RibbonTabs : IEnumerable
    {
        readonly List<RibbonTab> list = new List<RibbonTab>();
        public RibbonTab Add(int index, string caption, string uri)
        {
            var t = new RibbonTab { Caption = caption, Uri = uri };
            list.Insert(Math.Min(Math.Max(index, 0), list.Count), t);
            return t;
        }
        public int Count => list.Count;
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class RibbonTab
    {
        public string Caption { get; internal set; }
        public string Uri { get; internal set; }
        public RibbonGroups Groups { get; } = new RibbonGroups();
    }

    public class RibbonGroups : IEnumerable
    {
        readonly List<RibbonGroup> list = new List<RibbonGroup>();
        public RibbonGroup Add(int index, string caption, string uri, string imagePath)
        {
            var g = new RibbonGroup { Caption = caption, Uri = uri };
            list.Insert(Math.Min(Math.Max(index, 0), list.Count), g);
            return g;
        }
        public int Count => list.Count;
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class RibbonGroup
    {
        public string Caption { get; internal set; }
        public string Uri { get; internal set; }
        public GroupControls GroupControls { get; } = new GroupControls();
    }

    public class GroupControls : IEnumerable
    {
        readonly List<Command> buttons = new List<Command>();
        /// <summary>
        /// The flags argument is ignored in this stub, which only records the command, unlike the
        /// host, whose button style follows the flags.
        /// </summary>
        public void AddButton(Command command, int flags = 0) { buttons.Add(command); }
        public int Count => buttons.Count;
        public IEnumerator GetEnumerator() => buttons.GetEnumerator();
    }

    public class BusinessTypeRegistry
    {
        readonly Dictionary<string, BusinessType> types = new Dictionary<string, BusinessType>();
        public BusinessType RegisterBusinessType(string uri, string name)
        {
            if (types.ContainsKey(uri)) throw new InvalidOperationException("Registration failed: Business type already registered (" + uri + ")");
            var t = new BusinessType { Uri = uri };
            types[uri] = t;
            return t;
        }
        public void UnRegisterBusinessType(string uri) { types.Remove(uri); }
        public BusinessType this[string uri] { get { BusinessType t; return uri != null && types.TryGetValue(uri, out t) ? t : null; } }
        public int Count => types.Count;
    }

    public class BusinessType
    {
        public string Uri { get; internal set; }
        public string ToolTip { get; set; }
        public MmDataContainerType DataContainerType { get; set; }
        public DataContainerDefinition DataContainerDefinition { get; } = new DataContainerDefinition();
    }

    public class DataContainerDefinition
    {
        public CustomPropertiesDefinition CustomPropertiesDefinition { get; } = new CustomPropertiesDefinition();
    }

    public class CustomPropertiesDefinition
    {
        public CustomPropertyDefinitionCollection CustomPropertyDefinitionCollection { get; } = new CustomPropertyDefinitionCollection();
    }

    public class CustomPropertyDefinitionCollection : IEnumerable
    {
        readonly List<CustomPropertyDefinition> list = new List<CustomPropertyDefinition>();
        public CustomPropertyDefinition AddCustomPropertyDefinition(string key, string label)
        {
            var d = new CustomPropertyDefinition { Key = key, Label = label };
            list.Add(d);
            return d;
        }
        public int Count => list.Count;
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class CustomPropertyDefinition
    {
        public string Key { get; internal set; }
        public string Label { get; internal set; }
        public bool Basic { get; set; }
        public bool ReadOnly { get; set; }
    }

    public class CustomPropertyGroupDefinition { }
}

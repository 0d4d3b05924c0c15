using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.UI.Forms;
using Xunit;

namespace DALVETO.Tests
{
    /// <summary>
    /// The main window as Main starts it, in a fresh working directory (SavedSessions.xml, the sensor
    /// database) with its own log folder and simulated 5010 sensors. Modal dialogs are answered from a
    /// timer: by the first queued step for that dialog type, else Yes/OK, else closed.
    /// </summary>
    internal sealed class MainWindow : IDisposable
    {
        public readonly frmMain Main;
        public readonly string WorkDirectory;
        public readonly string LogDirectory;
        /// <summary>"Type: caption" of every modal dialog seen, in order.</summary>
        public readonly List<string> Dialogs = new List<string>();
        private readonly List<KeyValuePair<string, Func<Form, bool>>> _steps = new List<KeyValuePair<string, Func<Form, bool>>>();
        private readonly HashSet<Form> _seen = new HashSet<Form>();
        private readonly HashSet<Form> _busy = new HashSet<Form>();
        /// <summary>Exceptions thrown by the answers.</summary>
        public readonly List<Exception> Errors = new List<Exception>();
        private readonly System.Windows.Forms.Timer _timer = new System.Windows.Forms.Timer { Interval = 50 };
        private readonly string _previousDirectory;

        public MainWindow(string sensors = "5011:10:0.5,5011:20:0.1", bool initialStartup = false, Action beforeStart = null)
        {
            _previousDirectory = Path.GetDirectoryName(typeof(MainWindow).Assembly.Location);
            WorkDirectory = Path.Combine(Path.GetTempPath(), "dalveto-main-" + Guid.NewGuid().ToString("N"));
            LogDirectory = Path.Combine(WorkDirectory, "logs");
            Directory.CreateDirectory(LogDirectory);
            string xsd = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SessionLog.xsd");
            if (File.Exists(xsd))
                File.Copy(xsd, Path.Combine(WorkDirectory, "SessionLog.xsd"));
            Environment.CurrentDirectory = WorkDirectory;
            Environment.SetEnvironmentVariable("HIDSIM_SENSORS", sensors);
            Environment.SetEnvironmentVariable("ELDEVO_SIM_SENSORS", "");

            Setting("InitialStartup", initialStartup);
            Setting("ShowSelectSensorDialogOnStartup", false);
            Setting("LoggingFormat", "XML");
            Setting("LogDirectory", LogDirectory);
            Setting("LanguageCode", "Windows");
            if (beforeStart != null)
                beforeStart();

            // Mono posts the WinForms completions (a BackgroundWorker's) through one control, made on
            // the first thread that needed it; each test has a UI thread of its own, so it is made here.
            if (WindowsFormsSynchronizationContext.AutoInstall)
            {
                Control marshal = new Control();
                marshal.CreateControl();
                FieldInfo invoke = typeof(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.Static | BindingFlags.NonPublic);
                if (invoke != null)
                    invoke.SetValue(null, marshal);
            }

            _timer.Tick += AnswerDialogs;
            _timer.Start();
            SensorDatabase.LoadDatabase();
            Main = new frmMain();
            Main.Show();
            Pump(100);
        }

        /// <summary>Queues the answer to the next dialog whose type name is <paramref name="type"/>;
        /// it is called on every tick until it returns true.</summary>
        public void On(string type, Func<Form, bool> step)
        {
            _steps.Add(new KeyValuePair<string, Func<Form, bool>>(type, step));
        }

        public void On(string type, Action<Form> step)
        {
            On(type, f => { step(f); return true; });
        }

        /// <summary>Answers the next message box (or check message box) with <paramref name="result"/>.</summary>
        public void OnMessage(DialogResult result, bool dontShowAgain = false)
        {
            On("MessageBoxForm", f => { f.DialogResult = result; });
            On("CheckMessageBox", f =>
            {
                Field<CheckBox>(f, "cbDontShowAgain").Checked = dontShowAgain;
                f.DialogResult = result;
            });
        }

        public ToolStripMenuItem Item(string name)
        {
            return Field<ToolStripMenuItem>(Main, name);
        }

        public void Click(string menuItem)
        {
            Item(menuItem).PerformClick();
            Pump(50);
            Assert.Empty(Errors);
            Assert.Empty(_steps.FindAll(s => s.Key != "MessageBoxForm" && s.Key != "CheckMessageBox"));
        }

        /// <summary>Opens one session per sensor picked (all listed when none given) through Sessions > New Sensor Session.</summary>
        public void NewSessions(params int[] picked)
        {
            On("frmSelectSensor", f =>
            {
                ListBox list = Field<ListBox>(f, "lstSensors");
                list.ClearSelected();
                for (int i = 0; i < list.Items.Count; i++)
                    list.SetSelected(i, picked.Length == 0 || Array.IndexOf(picked, i) >= 0);
                Field<Button>(f, "btnOK").PerformClick();
            });
            Click("newSensorSessionToolStripMenuItem");
        }

        public List<frmPowerSensor> Sessions
        {
            get { return Field<List<DALVETO.Sensor.Session.ISensorSession>>(Main, "_openSessions").ConvertAll(s => (frmPowerSensor)s); }
        }

        /// <summary>Saves the active session under a name through Sessions > Save Session As.</summary>
        public void SaveAs(string name)
        {
            On("dlgSaveSession", f =>
            {
                Field<TextBox>(f, "txtSessionName").Text = name;
                Field<Button>(f, "btnOK").PerformClick();
            });
            Click("saveSessionAsToolStripMenuItem");
        }

        public List<string> RecallMenu()
        {
            List<string> items = new List<string>();
            foreach (ToolStripItem item in Item("recallSavedSessionToolStripMenuItem").DropDownItems)
                if (item.Available && !(item is ToolStripSeparator))
                    items.Add(item.Text);
            return items;
        }

        public void Pump(int ms)
        {
            DateTime end = DateTime.Now.AddMilliseconds(ms);
            do
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            while (DateTime.Now < end);
        }

        public bool WaitFor(Func<bool> condition, int ms = 10000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(ms);
            while (!condition() && DateTime.Now < end)
                Pump(10);
            return condition();
        }

        /// <summary>
        /// The answer is posted, not run in the tick: an answer that opens another dialog must leave
        /// the timer free to answer that one.
        /// </summary>
        private void AnswerDialogs(object sender, EventArgs e)
        {
            Form top = null;
            foreach (Form f in Application.OpenForms)
                if (f.Modal && f.Visible && !f.IsDisposed)
                    top = f;
            if (top == null || _busy.Contains(top))
                return;
            string type = top.GetType().Name;
            if (_seen.Add(top))
                Dialogs.Add(type + ": " + top.Text);

            KeyValuePair<string, Func<Form, bool>> step = _steps.Find(s => s.Key == type);
            Action answer;
            if (step.Value != null)
            {
                answer = () =>
                {
                    if (step.Value(top))
                    {
                        _steps.Remove(step);
                        // A message box answer queued for either kind of box is used up by one of them.
                        string other = type == "MessageBoxForm" ? "CheckMessageBox" : type == "CheckMessageBox" ? "MessageBoxForm" : null;
                        int index = _steps.FindIndex(s => s.Key == other);
                        if (index >= 0)
                            _steps.RemoveAt(index);
                    }
                };
            }
            else
            {
                Button button = FindButton(top, DialogResult.Yes) ?? FindButton(top, DialogResult.OK);
                answer = () =>
                {
                    if (type != "MessageBoxForm" && button != null)
                        button.PerformClick();
                    else
                        top.DialogResult = type == "MessageBoxForm" ? DialogResult.Yes : DialogResult.Cancel;
                };
            }

            _busy.Add(top);
            top.BeginInvoke((MethodInvoker)delegate
            {
                try { answer(); }
                catch (Exception ex) { Errors.Add(ex); top.DialogResult = DialogResult.Cancel; }
                finally { _busy.Remove(top); }
            });
        }

        internal static Button FindButton(Control parent, DialogResult result)
        {
            foreach (Control c in parent.Controls)
            {
                Button b = c as Button;
                if (b != null && b.DialogResult == result && b.Enabled)
                    return b;
                b = FindButton(c, result);
                if (b != null)
                    return b;
            }
            return null;
        }

        public static T Field<T>(object o, string name)
        {
            for (Type t = o.GetType(); t != null; t = t.BaseType)
            {
                FieldInfo f = t.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.DeclaredOnly);
                if (f != null)
                    return (T)f.GetValue(o);
            }
            throw new MissingFieldException(o.GetType().Name, name);
        }

        public static object Setting(string name, object value = null)
        {
            Type t = typeof(frmMain).Assembly.GetType("DALVETO.Properties.Settings");
            object settings = t.GetProperty("Default").GetValue(null, null);
            if (value != null)
                t.GetProperty(name).SetValue(settings, value, null);
            return t.GetProperty(name).GetValue(settings, null);
        }

        /// <summary>Closes every session (answering Yes), then the main window; every sensor is released.</summary>
        public void Dispose()
        {
            try
            {
                _steps.Clear();
                foreach (Form child in Main.MdiChildren)
                    child.Close();
                Pump(100);
                foreach (Form child in Main.MdiChildren)
                {
                    PowerSensor sensor = ((frmPowerSensor)child).PowerSensor;
                    if (sensor != null && sensor.IsConnected())
                        sensor.Dispose();
                }
            }
            finally
            {
                _timer.Stop();
                Main.Dispose();
                Environment.CurrentDirectory = _previousDirectory;
                try { Directory.Delete(WorkDirectory, true); } catch (IOException) { }
            }
        }

        /// <summary>Runs a test body on its own STA thread, the way the program's UI thread runs.</summary>
        public static void Run(Action body)
        {
            Exception error = null;
            Thread t = new Thread(() =>
            {
                try { body(); }
                catch (Exception ex) { error = ex; }
            });
            t.SetApartmentState(ApartmentState.STA);
            t.Start();
            if (!t.Join(120000))
            {
                // Stopped, so that its dialog answers and clean-up do not run into the next test.
                t.Abort();
                t.Join(10000);
                Assert.Fail("test body timed out");
            }
            if (error != null)
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(error).Throw();
        }
    }
}

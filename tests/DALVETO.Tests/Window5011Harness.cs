using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Session;
using DALVETO.UI.CustomControls;
using DALVETO.UI.Forms;
using Xunit;

namespace DALVETO.Tests
{
    /// <summary>
    /// Opens the sensor windows (5010/5011/5012/7020) the way frmMain does, on sensors of the HID and EldeVo stand-ins, and answers
    /// every modal dialog from a timer so nothing blocks (MessageBox: Yes/OK; input dialogs: the queued text).
    /// </summary>
    internal sealed class Window501xSession : IDisposable
    {
        public readonly frmMain Main;
        public readonly frmPowerSensor Form;
        public readonly PowerSensor Sensor;
        /// <summary>Type name and caption of every modal dialog that was answered, in order.</summary>
        public readonly List<string> Dialogs = new List<string>();
        /// <summary>The message each of those dialogs showed.</summary>
        public readonly List<string> Messages = new List<string>();
        /// <summary>Texts typed into the next input dialogs (dlgInput), in order.</summary>
        public readonly Queue<string> Inputs = new Queue<string>();
        /// <summary>Answers to the next message boxes, in order (Yes once the queue is empty).</summary>
        public readonly Queue<DialogResult> Answers = new Queue<DialogResult>();
        private readonly System.Windows.Forms.Timer _closer = new System.Windows.Forms.Timer { Interval = 50 };

        public static readonly string LogDir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Window501xLogs-" + Guid.NewGuid().ToString("N"))).FullName;

        public Window501xSession(string model, string power, int index = 0)
        {
            Directory.CreateDirectory(LogDir);
            Setting("InitialStartup", false);
            Setting("ShowSelectSensorDialogOnStartup", false);
            Setting("ChartingEnabled", true);
            // As the first start's Preferences leaves it.
            Setting("ChartPlotHistorySize", 10000);
            Setting("LoggingFormat", "XML");
            Setting("LogDirectory", LogDir);
            Environment.SetEnvironmentVariable(model != "5012" ? "HIDSIM_SENSORS" : "ELDEVO_SIM_SENSORS", power);
            Environment.SetEnvironmentVariable("HIDSIM_ZERO_MS", "500");
            Environment.SetEnvironmentVariable("ELDEVO_SIM_ZERO_MS", "500");
            SensorDatabase.LoadDatabase();

            _closer.Tick += AnswerDialogs;
            _closer.Start();

            Main = new frmMain();
            Main.Show();
            Application.DoEvents();

            // As frmMain's New Sensor Session: the selected sensor, connected, opened through the factory.
            Sensor = SensorDatabase.CreatePowerSensor(model, PowerSensor.GetDevicePathList(model)[index]);
            Sensor.Connect();
            Form = frmPowerSensor.CreateSensorSession(Sensor);
            Assert.NotNull(Form);
            Form.MdiParent = Main;
            Form.SessionConfiguration.RaisePropertyEvents();
            Form.Show();
            while (!Form.SessionReady)
            {
                Application.DoEvents();
            }
        }

        /// <summary>A replay window of a log, opened as frmMain's Recall Log File does.</summary>
        public Window501xSession(SensorLog log)
        {
            _closer.Tick += AnswerDialogs;
            _closer.Start();
            Main = new frmMain();
            Main.Show();
            Form = frmPowerSensor.CreateSensorSession(log);
            Assert.NotNull(Form);
            Form.MdiParent = Main;
            Form.Show();
            Pump(300);
        }

        public static void Setting(string name, object value)
        {
            MainWindow.Setting(name, value);
        }

        public T Get<T>(string field)
        {
            return (T)GetField(Form, field);
        }

        public static object GetField(object o, string field)
        {
            return MainWindow.Field<object>(o, field);
        }

        /// <summary>Clicks a menu item of the window (they sit merged in the main menu).</summary>
        public ToolStripMenuItem Click(string menuItem)
        {
            ToolStripMenuItem item = Get<ToolStripMenuItem>(menuItem);
            item.PerformClick();
            Application.DoEvents();
            return item;
        }

        /// <summary>Each view of the View menu, checked, brings its panel to the front and marks its button.</summary>
        public void ShowEachView()
        {
            foreach (string view in new[] { "analog", "chart", "digital" })
            {
                Assert.True(Click(view + "ToolStripMenuItem").Checked);
                Assert.Equal(0, Form.Controls.GetChildIndex(Get<Control>("_" + view + "DisplayPanel")));
                Assert.Equal(BorderStyle.FixedSingle, Get<PictureBox>("btnShow" + char.ToUpper(view[0]) + view.Substring(1)).BorderStyle);
            }
        }

        /// <summary>The View menu's Show/Hide Buttons (the chart takes their room), Show/Hide Details and Fullscreen Mode, each toggled and checked.</summary>
        public void HideButtonsDetailsAndFullscreen()
        {
            Control chart = Get<Control>("_chartDisplayPanel");
            int width = chart.Width;
            Click("showHideButtonsToolStripMenuItem");
            Assert.False(Get<Control>("pnlBottom").Visible);
            Assert.Equal(width + Get<Control>("pnlUnitsButtonGroup").Width, chart.Width);
            Click("showHideButtonsToolStripMenuItem");
            Assert.Equal(width, chart.Width);

            Click("showHideDetailsToolStripMenuItem");
            Assert.False(Get<DisplayPanel>("_digitalDisplayPanel").ShowDetails);

            Click("fullscreenModeToolStripMenuItem");
            Assert.Equal(FormBorderStyle.None, Main.FormBorderStyle);
            Click("fullscreenModeToolStripMenuItem");
            Assert.Equal(FormBorderStyle.Sizable, Main.FormBorderStyle);
        }

        public void Pump(int ms)
        {
            DateTime end = DateTime.Now.AddMilliseconds(ms);
            while (DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        /// <summary>How many dialogs showed a message that starts like the resource text (up to its first {0}).</summary>
        public int Shown(string key)
        {
            string text = DALVETO.UI.ResourceManager.GetString(key).Split('{')[0];
            return Messages.FindAll(m => m.StartsWith(text)).Count;
        }

        public bool WaitFor(Func<bool> condition, int ms = 15000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(ms);
            while (!condition() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            return condition();
        }

        /// <summary>The latest reading the window took from the sensor.</summary>
        public SensorRecord Record
        {
            get { return (SensorRecord)GetField(Form, "_currentSensorData"); }
        }

        /// <summary>Waits until the window shows a reading taken after this call.</summary>
        public SensorRecord NextRecord()
        {
            SensorRecord old = Record;
            Assert.True(WaitFor(() => Record != null && Record != old), "no reading");
            return Record;
        }

        private readonly HashSet<Form> _answered = new HashSet<Form>();

        private void AnswerDialogs(object sender, EventArgs e)
        {
            List<Form> forms = new List<Form>();
            foreach (Form f in Application.OpenForms)
                forms.Add(f);
            foreach (Form f in forms)
            {
                if (!f.Modal || !f.Visible || !_answered.Add(f))
                    continue;
                Dialogs.Add(f.GetType().Name + ": " + f.Text);
                Messages.Add(Message(f));
                if (f.GetType().Name == "MessageBoxForm")
                {
                    f.DialogResult = Answers.Count > 0 ? Answers.Dequeue() : DialogResult.Yes;
                    continue;
                }
                TextBox box = Find<TextBox>(f);
                DialogResult answer = DialogResult.OK;
                if (box != null && Inputs.Count > 0)
                    box.Text = Inputs.Dequeue();
                else if (Answers.Count > 0)
                    answer = Answers.Dequeue();
                Button button = MainWindow.FindButton(f, answer) ?? MainWindow.FindButton(f, DialogResult.Yes) ?? MainWindow.FindButton(f, DialogResult.OK);
                if (button != null)
                    button.PerformClick();
                if (f.Visible)
                    f.DialogResult = button != null ? button.DialogResult : answer == DialogResult.OK ? DialogResult.Cancel : answer;
            }
        }

        /// <summary>The message a dialog shows (a message box's text, else its labels).</summary>
        private static string Message(Control f)
        {
            FieldInfo text = f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
            if (text != null)
                return (string)text.GetValue(f);
            string labels = "";
            foreach (Control c in f.Controls)
                labels += c is Label ? c.Text : Message(c);
            return labels;
        }

        private static T Find<T>(Control parent) where T : Control
        {
            foreach (Control c in parent.Controls)
            {
                T found = c as T ?? Find<T>(c);
                if (found != null && found.Visible)
                    return found;
            }
            return null;
        }

        /// <summary>Closes the window (answering Yes to its question), then the main window; the sensor is released.</summary>
        public void Dispose()
        {
            try
            {
                Answers.Clear();
                if (!Form.IsDisposed)
                    Form.Close();
                Pump(100);
            }
            finally
            {
                if (Sensor != null && Sensor.IsConnected())
                    Sensor.Dispose();
                _closer.Stop();
                Main.Dispose();
            }
        }

        /// <summary>Runs a test body on its own STA thread (the window's UI thread).</summary>
        public static void Run(Action body)
        {
            MainWindow.Run(body);
        }
    }
}

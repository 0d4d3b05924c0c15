/*
 * Each test runs its body through MainWindow.Run on an STA thread and builds a MainWindow harness
 * in a fresh temporary working directory with two simulated sensors. It queues dialog answers with
 * On or OnMessage before clicking a menu item, because the click blocks inside the dialog's modal
 * loop while the harness timer answers it. It then checks Sessions, Dialogs, RecallMenu, the
 * settings and SavedSessions.xml. The two Help tests instead run the real DALVETO.exe through its
 * own Main in a separate application domain, hooking Application.Idle there to click a menu item
 * once the window runs.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.Sensor.Session;
using DALVETO.UI;
using DALVETO.UI.Forms;
using Xunit;

namespace DALVETO.Tests
{
    /// <summary>
    /// The main window's jobs, driven through its menus and dialogs as a user would.
    /// </summary>
    public class MainWindowTests
    {
        /// <summary>
        /// Reads the file from the harness's work directory, which the constructor made current; it
        /// throws if the program has not written the file yet.
        /// </summary>
        private static string SavedSessions(MainWindow w)
        {
            return File.ReadAllText(Path.Combine(w.WorkDirectory, "SavedSessions.xml"));
        }

        /// <summary>
        /// The pattern is a regular expression, so Count(text, "sessionName=\"bench\"") counts
        /// every saved session that carries that name.
        /// </summary>
        private static int Count(string text, string pattern)
        {
            return Regex.Matches(text, pattern).Count;
        }

        [Fact]
        public void FirstStartShowsPreferencesOnce()
        {
            // Two windows are built one after the other on the same thread; Settings.Default
            // belongs to the process and is shared by both.
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow(initialStartup: true))
                {
                    // The preferences dialog, with no queued step, is answered by its Yes or OK
                    // button, and it is the only dialog seen.
                    Assert.Equal(new[] { "frmPreferences: Preferences" }, w.Dialogs);
                    // The harness set InitialStartup to true, so reading false here shows that the
                    // first start cleared it.
                    Assert.Equal(false, MainWindow.Setting("InitialStartup"));
                }
                using (MainWindow w = new MainWindow())
                {
                    // The harness default sets InitialStartup back to false, so nothing is shown
                    // at startup.
                    Assert.Empty(w.Dialogs);
                    Assert.Equal("DALVETO", w.Main.Text);
                }
            });
        }

        [Fact]
        public void NewSensorSessionOpensEachPickedSensorAndLeavesOutOpenOnes()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    int listed = 0;
                    // This step is queued before the one NewSessions adds for the same type, and
                    // steps are matched first in queue order. It therefore runs first, records the
                    // count, and returns true without closing the dialog. On the next tick,
                    // NewSessions' step picks the sensor on that same dialog.
                    w.On("frmSelectSensor", f => { listed = MainWindow.Field<ListBox>(f, "lstSensors").Items.Count; });
                    w.NewSessions(1);
                    // The default sensor list in the harness has two entries, so two sensors are
                    // listed.
                    Assert.Equal(2, listed);
                    // Only index 1 was picked, so exactly one session and one MDI child exist.
                    Assert.Single(w.Sessions);
                    Assert.Single(w.Main.MdiChildren);
                    Assert.True(w.Sessions[0].PowerSensor.IsConnected());
                    Assert.Equal("501100002", w.Sessions[0].PowerSensor.SerialNumber);
                    // Preferences stay disabled while any session is open.
                    Assert.False(w.Item("preferencesToolStripMenuItem").Enabled);

                    // The open sensor is no longer offered; cancelling opens nothing.
                    List<string> offered = new List<string>();
                    // Setting DialogResult to Cancel closes the dialog without opening anything.
                    // Click asserts that no non-message step is left, so this step must run during
                    // the click.
                    w.On("frmSelectSensor", f =>
                    {
                        foreach (object item in MainWindow.Field<ListBox>(f, "lstSensors").Items)
                            offered.Add(item.ToString());
                        f.DialogResult = DialogResult.Cancel;
                    });
                    // The menu is clicked directly, rather than through NewSessions, so that the
                    // only frmSelectSensor step is this cancelling one.
                    w.Click("newSensorSessionToolStripMenuItem");
                    Assert.Single(offered);
                    Assert.Contains("&0000#", offered[0]);
                    Assert.Single(w.Sessions);
                }
            });
        }

        [Fact]
        public void SaveSessionAsAddsTheNameNewestFirstAndReplacesAnExistingName()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    // With nothing saved, the menu shows the "(None)" entry and the Clear item;
                    // RecallMenu leaves out separators and items that are not available.
                    Assert.Equal(new[] { "(None)", "Clear Saved Sessions" }, w.RecallMenu());
                    w.NewSessions(0);
                    w.SaveAs("bench");
                    w.SaveAs("antenna");
                    // Saved names are numbered with access-key ampersands, and the most recently
                    // saved name comes first.
                    Assert.Equal(new[] { "&1 antenna", "&2 bench", "Clear Saved Sessions" }, w.RecallMenu());

                    // Saving under a name in use asks first; Yes replaces the saved session.
                    w.OnMessage(DialogResult.Yes);
                    // OnMessage queued an answer for both kinds of box, and whichever one appears
                    // uses up both entries. The overwrite question is therefore answered Yes, and
                    // no message step is left over.
                    w.SaveAs("bench");
                    Assert.Contains(w.Dialogs, d => d.StartsWith("MessageBoxForm"));
                    // Replacing "bench" moves it to the top instead of adding a third entry.
                    Assert.Equal(new[] { "&1 bench", "&2 antenna", "Clear Saved Sessions" }, w.RecallMenu());
                    // Exactly one match in the file shows that the old entry was replaced, not
                    // duplicated.
                    Assert.Equal(1, Count(SavedSessions(w), "sessionName=\"bench\""));
                    Assert.Equal("bench", w.Sessions[0].SessionConfiguration.SessionName);
                }
            });
        }

        [Fact]
        public void SaveSessionOfANamedSessionSavesWithoutAsking()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    w.NewSessions(0);
                    // Unnamed: Save asks for a name.
                    w.On("dlgSaveSession", f =>
                    {
                        MainWindow.Field<TextBox>(f, "txtSessionName").Text = "bench";
                        MainWindow.Field<Button>(f, "btnOK").PerformClick();
                    });
                    w.Click("saveSessionToolStripMenuItem");
                    // This count is taken after the first save; the second save of the now named
                    // session must add no dialog.
                    int dialogs = w.Dialogs.Count;
                    // The setting is changed after the first save, so finding "42" in the file
                    // proves that the second save, the one without a dialog, wrote it.
                    w.Sessions[0].SessionConfiguration.SetProperty(SessionPropertyName.SmoothingSampleCount, "42");
                    w.Click("saveSessionToolStripMenuItem");
                    Assert.Equal(dialogs, w.Dialogs.Count);
                    Assert.Contains("value=\"42\"", SavedSessions(w));
                }
            });
        }

        [Fact]
        public void RecallSavedSessionOpensASensorOfItsTypeWithTheSavedSettings()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    w.NewSessions(0);
                    // The value is set before SaveAs so that the saved configuration carries it
                    // and the recall can restore it.
                    w.Sessions[0].SessionConfiguration.SetProperty(SessionPropertyName.SmoothingSampleCount, "42");
                    w.SaveAs("bench");
                    // Closing a named session saves it; its sensor is free again.
                    w.OnMessage(DialogResult.Yes);
                    w.Click("closeSessionToolStripMenuItem");
                    // Closing must have released the sensor, because the recall below expects both
                    // sensors to be listed again.
                    Assert.Empty(w.Sessions);

                    int listed = 0;
                    // Recalling asks for a sensor of the saved type; both are offered, since the
                    // one used before was released on close.
                    w.On("frmSelectSensor", f =>
                    {
                        listed = MainWindow.Field<ListBox>(f, "lstSensors").Items.Count;
                        MainWindow.Field<Button>(f, "btnOK").PerformClick();
                    });
                    // Index 0 is the newest saved entry, "&1 bench". The item is clicked directly,
                    // not through Click, so messages are pumped here afterwards.
                    w.Item("recallSavedSessionToolStripMenuItem").DropDownItems[0].PerformClick();
                    w.Pump(100);
                    Assert.Equal(2, listed);
                    Assert.Single(w.Sessions);
                    Assert.Equal("bench", w.Sessions[0].SessionConfiguration.SessionName);
                    Assert.Equal("42", w.Sessions[0].SessionConfiguration.GetPropertyValue(SessionPropertyName.SmoothingSampleCount));
                    // The session window's title ends with the session name in quotes.
                    Assert.EndsWith("\"bench\"", w.Sessions[0].Text);
                }
            });
        }

        [Fact]
        public void ClearSavedSessionsEmptiesTheListAfterConfirming()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    w.NewSessions(0);
                    w.SaveAs("bench");

                    // No must leave the saved list untouched.
                    w.OnMessage(DialogResult.No);
                    w.Click("clearSavedSessionsToolStripMenuItem");
                    Assert.Equal(new[] { "&1 bench", "Clear Saved Sessions" }, w.RecallMenu());

                    w.OnMessage(DialogResult.Yes);
                    w.Click("clearSavedSessionsToolStripMenuItem");
                    Assert.Equal(new[] { "(None)", "Clear Saved Sessions" }, w.RecallMenu());
                    // With nothing saved, the Clear item is disabled.
                    Assert.False(w.Item("clearSavedSessionsToolStripMenuItem").Enabled);
                    // The file is kept, but it holds no session entries.
                    Assert.Equal(0, Count(SavedSessions(w), "sessionName="));
                }
            });
        }

        [Fact]
        public void AnUnreadableSavedSessionsFileIsSetAsideAndTheMenuShowsNone()
        {
            MainWindow.Run(() =>
            {
                // beforeStart runs after the constructor has made the work directory current, so
                // this relative path writes into that directory. The XML is cut off and cannot be
                // read.
                using (MainWindow w = new MainWindow(beforeStart: () => File.WriteAllText("SavedSessions.xml", "<SensorSessionList><Sessions>")))
                {
                    Assert.Equal(new[] { "(None)", "Clear Saved Sessions" }, w.RecallMenu());
                    // The unreadable file is moved away rather than overwritten, and its contents
                    // are kept byte for byte in SavedSessions.xml.backup.
                    Assert.False(File.Exists(Path.Combine(w.WorkDirectory, "SavedSessions.xml")));
                    Assert.Equal("<SensorSessionList><Sessions>", File.ReadAllText(Path.Combine(w.WorkDirectory, "SavedSessions.xml.backup")));
                }
            });
        }

        [Fact]
        public void RecallLogFileListsTheLogsFlagsInvalidOnesAndOpensOneForReplay()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    // Opened first while the log folder is missing, the dialog names it and Refresh lists nothing.
                    Directory.Delete(w.LogDirectory);
                    // The folder box is empty until the dialog has filled it after showing.
                    // Returning false keeps the step queued, so it runs again on a later tick;
                    // once the box is filled, Refresh runs against the missing folder and the
                    // dialog is closed.
                    w.On("frmLogBrowser", f =>
                    {
                        if (MainWindow.Field<TextBox>(f, "txtLogFolder").Text.Length == 0)
                            return false;
                        MainWindow.Field<Button>(f, "btnRefresh").PerformClick();
                        f.Close();
                        return true;
                    });
                    w.Click("recallLogFileToolStripMenuItem");
                    // The folder is recreated so that the rest of the test can write logs into it.
                    Directory.CreateDirectory(w.LogDirectory);

                    // A snapshot saved by a session's own logger, and a file that is no log.
                    w.NewSessions(0);
                    frmPowerSensor session = w.Sessions[0];
                    // The session's own logger writes one record named "snap"; with LoggingFormat
                    // set to XML by the harness, the listing below expects "snap.xml".
                    MainWindow.Field<SessionLogger>(session, "_sessionLogger").SaveSingleRecord(
                        session.PowerSensor.CurrentRecord, session.SessionConfiguration, "snap");
                    // This file is not a valid log, so a refresh must report it in the error
                    // viewer.
                    File.WriteAllText(Path.Combine(w.LogDirectory, "broken.xml"), "<SessionLog>");

                    string errors = null;
                    List<string> listed = new List<string>();
                    // This step is matched only when the error viewer is the topmost modal form,
                    // opened from Refresh on top of the log browser. It keeps the error text and
                    // closes the viewer.
                    w.On("frmErrorViewer", f => { errors = MainWindow.Field<TextBox>(f, "txtErrors").Text; f.Close(); });
                    // The log browser step works in stages over several ticks. The first stage
                    // clicks Refresh once and puts a null marker in listed. It then waits until
                    // the error viewer has been answered and Refresh is enabled again. Only then
                    // does it read the grid and open the first row.
                    w.On("frmLogBrowser", f =>
                    {
                        Button refresh = MainWindow.Field<Button>(f, "btnRefresh");
                        // Refresh reads the folder the dialog names once it is shown.
                        if (MainWindow.Field<TextBox>(f, "txtLogFolder").Text.Length == 0)
                            return false;
                        if (errors == null && listed.Count == 0 && refresh.Enabled)
                        {
                            // The table outlives the dialog; Refresh reads this folder again.
                            refresh.PerformClick();
                            listed.Add(null);
                            return false;
                        }
                        if (errors == null || !refresh.Enabled)
                            return false;
                        DataGridView grid = MainWindow.Field<DataGridView>(f, "dgLogFiles");
                        // Clearing drops the null marker before the real file names are collected.
                        listed.Clear();
                        foreach (DataGridViewRow row in grid.Rows)
                            listed.Add(row.Cells[0].Value.ToString());
                        grid.Rows[0].Selected = true;
                        MainWindow.Field<Button>(f, "btnOpen").PerformClick();
                        return true;
                    });
                    w.Click("recallLogFileToolStripMenuItem");

                    Assert.Contains("broken.xml", errors);
                    // Only the valid snapshot is listed; broken.xml appears in the errors but not
                    // in the grid.
                    Assert.Equal(new[] { "snap.xml" }, listed);
                    // The replay window is the MDI child that is not the live session.
                    frmPowerSensor replay = Array.Find(w.Main.MdiChildren, c => c != session) as frmPowerSensor;
                    Assert.NotNull(replay);
                    // A replay has no sensor attached.
                    Assert.Null(replay.PowerSensor);
                    Assert.EndsWith("snap.xml", replay.Text);
                    // A replay is no open session, so Exit does not ask about it.
                    Assert.Single(w.Sessions);
                }
            });
        }

        [Fact]
        public void LimitsAddLimitSetsTheSessionLimitAndRefusesAValueItCannotRead()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    w.NewSessions(0);
                    // Limits come from the session window's own menu, so that item is clicked by
                    // reflection on the session form, and messages are pumped here afterwards.
                    frmPowerSensor session = w.Sessions[0];
                    Measurement measurement = Measurement.None;
                    int rows = 0;
                    bool refused = false, added = false;
                    // First a value that is no number (refused, the dialog stays), then an upper limit of 7.
                    w.On("dlgAddLimit", f =>
                    {
                        // On the first call refused is false, so "seven" is typed and the step
                        // returns false. The dialog stays open, and the default answer closes the
                        // message box it raises. On the next call "7" is typed and the step
                        // returns true.
                        bool retry = refused;
                        MainWindow.Field<TextBox>(f, "txtValue").Text = retry ? "7" : "seven";
                        // The later lookup of an Upper limit relies on index 1 selecting that
                        // type.
                        MainWindow.Field<ComboBox>(f, "cbLimitType").SelectedIndex = 1;
                        // The measurement left selected in the dialog is recorded so that the
                        // check reads the limit for the same measurement.
                        measurement = (Measurement)((EnumWrapper)MainWindow.Field<ComboBox>(f, "cbMeasurement").SelectedItem).Value;
                        MainWindow.Field<Button>(f, "btnOK").PerformClick();
                        refused = true;
                        return retry;
                    });
                    // On its first run, this step opens the add-limit dialog from the limits
                    // dialog and stays queued. It runs again only when frmLimits is topmost once
                    // more, after dlgAddLimit has closed. Then it counts the grid rows and
                    // confirms.
                    w.On("frmLimits", f =>
                    {
                        if (!added)
                        {
                            added = true;
                            MainWindow.Field<Button>(f, "btnAddLimit").PerformClick();
                            return false;
                        }
                        rows = MainWindow.Field<DataGridView>(f, "dgLimits").Rows.Count;
                        MainWindow.Field<Button>(f, "btnOK").PerformClick();
                        return true;
                    });
                    MainWindow.Field<ToolStripMenuItem>(session, "limitsToolStripMenuItem").PerformClick();
                    w.Pump(50);

                    // The refused value "seven" raised a message box.
                    Assert.Contains(w.Dialogs, d => d.StartsWith("MessageBoxForm"));
                    SensorLimit limit = session.SessionConfiguration.GetSensorLimit(measurement, SensorLimit.SensorLimitType.Upper);
                    Assert.NotNull(limit);
                    Assert.Equal(7, limit.Value);
                    Assert.True(limit.Enabled);
                    // The grid shows every limit held in the session configuration.
                    Assert.Equal(session.SessionConfiguration.Limits.Count, rows);
                }
            });
        }

        [Fact]
        public void PreferencesSavesTheSettingsAndIsDisabledWhileASessionIsOpen()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    // A second log folder is made inside the work directory, so it is deleted with
                    // it; its name contains a space.
                    string logs = Path.Combine(w.WorkDirectory, "other logs");
                    Directory.CreateDirectory(logs);
                    w.On("frmPreferences", f =>
                    {
                        MainWindow.Field<TextBox>(f, "txtLogFolder").Text = logs;
                        MainWindow.Field<RadioButton>(f, "rdoCSV").Checked = true;
                        MainWindow.Field<CheckBox>(f, "cbShowSelectSensorDialogOnStartup").Checked = true;
                        MainWindow.Field<NumericUpDown>(f, "nudPlotHistorySize").Value = 500;
                        MainWindow.Field<Button>(f, "btnOK").PerformClick();
                    });
                    w.Click("preferencesToolStripMenuItem");
                    Assert.Equal("CSV", MainWindow.Setting("LoggingFormat"));
                    // The logger's folder changes as soon as the dialog is confirmed, not only at
                    // the next start.
                    Assert.Equal(logs, SessionLogger.LogDirectory);
                    Assert.Equal(true, MainWindow.Setting("ShowSelectSensorDialogOnStartup"));
                    // The numeric box's value is stored in the setting as the int 500.
                    Assert.Equal(500, MainWindow.Setting("ChartPlotHistorySize"));

                    w.NewSessions(0);
                    Assert.False(w.Item("preferencesToolStripMenuItem").Enabled);
                    w.OnMessage(DialogResult.Yes);
                    w.Click("closeSessionToolStripMenuItem");
                    Assert.True(w.Item("preferencesToolStripMenuItem").Enabled);
                }
            });
        }

        [Fact]
        public void CloseSessionAsksUnlessToldNotToAgainUntilPreferencesClearTheChoice()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    // With no indices given, every listed sensor is picked, which gives two
                    // sessions.
                    w.NewSessions();
                    Assert.Equal(2, w.Sessions.Count);
                    // Picked by a click in its body (WM_PARENTNOTIFY of WM_LBUTTONDOWN): Mono raises its
                    // Activated but not the main window's MdiChildActivate.
                    frmPowerSensor first = w.Sessions[0];
                    // WndProc is protected, so it is reached through reflection and fed the
                    // message with the first session's handle.
                    typeof(Form).GetMethod("WndProc", BindingFlags.Instance | BindingFlags.NonPublic)
                        .Invoke(first, new object[] { Message.Create(first.Handle, 0x210, (IntPtr)0x201, IntPtr.Zero) });
                    w.Pump(50);
                    Assert.Same(first, w.Main.ActiveMdiChild);
                    // With a session active, the main menu strip still starts with Sessions and
                    // ends with Window and Help.
                    ToolStripItemCollection menus = w.Main.MainMenuStrip.Items;
                    Assert.Equal(new[] { "sessionsToolStripMenuItem", "windowToolStripMenuItem", "helpToolStripMenuItem" },
                                 new[] { menus[0].Name, menus[menus.Count - 2].Name, menus[menus.Count - 1].Name });

                    // No keeps the session; Yes with "don't show again" closes it and is remembered.
                    w.OnMessage(DialogResult.No);
                    // No keeps both sessions open.
                    w.Click("closeSessionToolStripMenuItem");
                    Assert.Equal(2, w.Sessions.Count);
                    w.OnMessage(DialogResult.Yes, dontShowAgain: true);
                    w.Click("closeSessionToolStripMenuItem");
                    Assert.Single(w.Sessions);
                    // Closing the session released its sensor.
                    Assert.False(first.PowerSensor.IsConnected());

                    // The window left active is the next one closed.
                    int dialogs = w.Dialogs.Count;
                    // The choice was remembered, so no question appears, and the dialog count
                    // stays the same.
                    w.Click("closeSessionToolStripMenuItem");
                    Assert.Empty(w.Sessions);
                    // After the last session closes, the main window holds no active session.
                    Assert.Null(MainWindow.Field<frmPowerSensor>(w.Main, "_activeSession"));
                    Assert.Equal(dialogs, w.Dialogs.Count);

                    // Preferences > clear the message-box choices: the question is asked again.
                    bool cleared = false;
                    // The first run clicks the clear button, which shows a message that the
                    // harness answers by default, and the step stays queued. The second run closes
                    // the preferences dialog with Cancel.
                    w.On("frmPreferences", f =>
                    {
                        // Cleared, and the message saying so answered: the dialog closes.
                        if (cleared)
                        {
                            f.DialogResult = DialogResult.Cancel;
                            return true;
                        }
                        cleared = true;
                        MainWindow.Field<Button>(f, "btnClearMessageBoxPref").PerformClick();
                        return false;
                    });
                    w.Click("preferencesToolStripMenuItem");
                    w.NewSessions(0);
                    w.OnMessage(DialogResult.Yes);
                    w.Click("closeSessionToolStripMenuItem");
                    Assert.Empty(w.Sessions);
                    // Only the dialogs seen since the snapshot are searched, so the earlier
                    // question does not count.
                    Assert.Contains(w.Dialogs.GetRange(dialogs, w.Dialogs.Count - dialogs), d => d.StartsWith("CheckMessageBox"));
                }
            });
        }

        [Fact]
        public void ExitAsksEachOpenSessionAndClosesOnlyWhenAllClosed()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    w.NewSessions();
                    List<PowerSensor> sensors = w.Sessions.ConvertAll(s => s.PowerSensor);

                    // The answers are used in queue order, one per question. The first box takes
                    // No, and the second kind of box queued beside it is dropped, so the second
                    // question gets Yes.
                    w.OnMessage(DialogResult.No);
                    w.OnMessage(DialogResult.Yes);
                    w.Click("exitToolStripMenuItem");
                    // One session refused to close, so the main window stays open.
                    Assert.Single(w.Sessions);
                    Assert.True(w.Main.Visible);

                    int dialogs = w.Dialogs.Count;
                    w.OnMessage(DialogResult.Yes);
                    w.Click("exitToolStripMenuItem");
                    // Only the one remaining session is asked about.
                    Assert.Equal(dialogs + 1, w.Dialogs.Count);
                    Assert.Empty(w.Sessions);
                    Assert.False(w.Main.Visible);
                    // Every sensor from both sessions is released on exit.
                    Assert.DoesNotContain(sensors, s => s.IsConnected());
                }
            });
        }

        [Fact]
        public void WindowMenuArrangesTheSessions()
        {
            MainWindow.Run(() =>
            {
                using (MainWindow w = new MainWindow())
                {
                    w.NewSessions();
                    Form[] c = w.Main.MdiChildren;
                    Assert.Equal(2, c.Length);

                    w.Click("tileSessionsVerticallyToolStripMenuItem");
                    // Tiling vertically puts the sessions side by side: same top, different lefts.
                    Assert.Equal(c[0].Top, c[1].Top);
                    Assert.NotEqual(c[0].Left, c[1].Left);

                    w.Click("tileSessionsHorizontallyToolStripMenuItem");
                    // Tiling horizontally stacks them: same left, different tops.
                    Assert.Equal(c[0].Left, c[1].Left);
                    Assert.NotEqual(c[0].Top, c[1].Top);

                    w.Click("cascadeSessionsToolStripMenuItem");
                    // Cascading offsets both the left and the top.
                    Assert.NotEqual(c[0].Left, c[1].Left);
                    Assert.NotEqual(c[0].Top, c[1].Top);
                }
            });
        }

        /// <summary>
        /// Help finds the program beside its entry assembly, so these run the program from its own
        /// Main in an application domain of its own; <paramref name="starting"/> runs there first
        /// and leaves its findings in the domain's data under "result".
        /// </summary>
        private static object RunProgram(CrossAppDomainDelegate starting)
        {
            // The test binaries folder also holds DALVETO.exe, so it becomes the new domain's
            // ApplicationBase, and the program's assemblies load from there.
            string bin = Path.GetDirectoryName(typeof(MainWindowTests).Assembly.Location);
            object result = null;
            MainWindow.Run(() =>
            {
                AppDomain program = AppDomain.CreateDomain("DALVETO", null, new AppDomainSetup { ApplicationBase = bin });
                // The callback runs inside the new domain before Main, so its settings and Idle
                // hook belong to that domain.
                program.DoCallBack(starting);
                // The call returns only when the program's Main returns, that is, after the
                // callback has closed the main window.
                program.ExecuteAssembly(Path.Combine(bin, "DALVETO.exe"));
                // The value is null when the callback stored nothing.
                result = program.GetData("result");
                AppDomain.Unload(program);
            });
            return result;
        }

        /// <summary>In the program's domain: once its main window runs, clicks a Help item, answers the
        /// message box it may show (noting its text), then closes the window.</summary>
        private static void ClickWhenRunning(string menuItem)
        {
            // These settings change the program domain's Settings.Default, so no startup dialog
            // can block the Idle click.
            MainWindow.Setting("InitialStartup", false);
            MainWindow.Setting("ShowSelectSensorDialogOnStartup", false);
            EventHandler click = null;
            click = (s, e) =>
            {
                // The handler removes itself first so that the click happens only once.
                Application.Idle -= click;
                // PerformClick blocks while a message box is shown modally, so this timer, running
                // inside that modal loop, reads the box and closes it.
                System.Windows.Forms.Timer answer = new System.Windows.Forms.Timer { Interval = 50 };
                answer.Tick += (s2, e2) =>
                {
                    foreach (Form f in Application.OpenForms)
                        if (f.GetType().Name == "MessageBoxForm" && f.Visible)
                        {
                            // The message text is read from the message box form's private
                            // msgbox_text field through reflection.
                            AppDomain.CurrentDomain.SetData("result", f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(f));
                            f.DialogResult = DialogResult.OK;
                            break;
                        }
                };
                answer.Start();
                // The main window is taken as the first open form.
                Form main = Application.OpenForms[0];
                MainWindow.Field<ToolStripMenuItem>(main, menuItem).PerformClick();
                answer.Stop();
                // Closing the main window ends the program's Main, and with it ExecuteAssembly.
                main.Close();
            };
            Application.Idle += click;
        }

        private static void ClickUserManual() { ClickWhenRunning("userManualToolStripMenuItem"); }

        private static void ClickAbout() { ClickWhenRunning("aboutVirtualPowerMeterToolStripMenuItem"); }

        [Fact]
        public void UserManualIsUnpackedBesideTheProgramAndOpened()
        {
            // The manual page is deleted first, so finding it afterwards proves it was unpacked.
            string page = Path.Combine(Path.GetDirectoryName(typeof(MainWindowTests).Assembly.Location), "Manual", "index.html");
            if (File.Exists(page))
                File.Delete(page);
            // A browser stand-in on PATH notes the page it is asked to open.
            string tools = Path.Combine(Path.GetTempPath(), "dalveto-browser-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(tools);
            string browser = Path.Combine(tools, "xdg-open");
            // The script writes its first argument to a file named after itself with ".page"
            // added.
            File.WriteAllText(browser, "#!/bin/sh\necho \"$1\" > \"$0.page\"\n");
            System.Diagnostics.Process.Start("chmod", "+x \"" + browser + "\"").WaitForExit();
            string path = Environment.GetEnvironmentVariable("PATH");
            string directory = Environment.CurrentDirectory;
            // The new folder is put in front of PATH, so the program finds this xdg-open before
            // any other.
            Environment.SetEnvironmentVariable("PATH", tools + Path.PathSeparator + path);
            Environment.CurrentDirectory = tools;
            try
            {
                // Opening the manual must show no message box, so the domain's result stays null.
                Assert.Null(RunProgram(ClickUserManual));
                Assert.Contains("User Manual", File.ReadAllText(page));
                // The script runs in a separate process, so its output file is awaited for up to
                // 100 tries of 50 ms each, about 5 seconds.
                for (int i = 0; i < 100 && !File.Exists(browser + ".page"); i++)
                    System.Threading.Thread.Sleep(50);
                // Trim removes the newline that echo adds.
                Assert.Equal(page, File.ReadAllText(browser + ".page").Trim());
            }
            finally
            {
                // PATH and the current directory are process-wide, so they are restored even when
                // an assertion fails.
                Environment.SetEnvironmentVariable("PATH", path);
                Environment.CurrentDirectory = directory;
                Directory.Delete(tools, true);
            }
        }

        [Fact]
        public void AboutShowsTheProgramAndDriverVersions()
        {
            string text = (string)RunProgram(ClickAbout);
            // The About text starts with the program's assembly version and also contains the
            // TaldaRia driver version, as the next assertion checks.
            Assert.StartsWith("DALVETO:\n  v" + typeof(frmMain).Assembly.GetName().Version, text);
            Assert.Contains("TaldaRia.dll:\n  v" + TaldaRia.PowerSensor.GetVersion(), text);
        }
    }
}

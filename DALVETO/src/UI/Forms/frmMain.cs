/*
 * Main MDI window of the program. It opens sensor sessions as child windows, from sensors picked
 * in frmSelectSensor, from a recalled saved configuration, or from log files chosen in
 * frmLogBrowser. Open live sessions are tracked in _openSessions, and the Close Session target is
 * tracked in _activeSession. Named session configurations are stored as XML in
 * SAVED_SESSIONS_FILE: SaveSession re-reads that file, replaces the entry by name, writes it back,
 * reloads _savedSessions and rebuilds the Recall submenu. When a child's menus merge into the main
 * strip, Window and Help are moved back to the end. Main sets the thread culture and loads the
 * sensor database before the form is created.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.IO;
using System.IO.Ports;
using System.Management;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.Reflection;

using ICSharpCode.SharpZipLib.Zip;
using NationalInstruments.UI;
using NationalInstruments.UI.WindowsForms;

using DALVETO.Sensor;
using DALVETO.Sensor.Session;

namespace DALVETO.UI.Forms
{
    public class frmMain : Form
    {
        /// <summary>
        /// Relative name, so it resolves against the process's current directory rather than the
        /// executable's folder; every load, save, delete and backup below uses it.
        /// </summary>
        private const string SAVED_SESSIONS_FILE = "SavedSessions.xml";

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.MenuStrip mainMenuStrip;
        private System.Windows.Forms.StatusStrip mainStatusStrip;
        private System.Windows.Forms.ToolStripMenuItem sessionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem newSensorSessionToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem saveSessionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem recallSavedSessionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem closeSessionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem clearSavedSessionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem noneToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem saveSessionAsToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem recallLogFileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem exitToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem preferencesToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripMenuItem windowToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cascadeSessionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tileSessionsHorizontallyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tileSessionsVerticallyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem userManualToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem aboutVirtualPowerMeterToolStripMenuItem;

        /// <summary>
        /// Holds sessions started from sensors or recalled configurations; log-file sessions are
        /// shown but never added. HandleSessionClosing removes entries, and the count drives the
        /// Preferences menu state and the exit loop.
        /// </summary>
        private List<ISensorSession> _openSessions;
        /// <summary>
        /// In-memory copy of the saved sessions file, replaced wholesale after each write so recall
        /// lookups and the menu match what is on disk.
        /// </summary>
        private SensorSessionList _savedSessions;
        /// <summary>
        /// Set while mainMenuStrip_ItemAdded moves items, because its own RemoveAt and Insert raise
        /// ItemAdded again.
        /// </summary>
        private bool _menuStripReordering = false;
        /// <summary>
        /// Set only in frmMain_MdiChildActivate and cleared in HandleSessionDisposed when that form
        /// goes away.
        /// </summary>
        private frmPowerSensor _activeSession;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Builds three top-level menus in the order Sessions, Window, Help;
        /// mainMenuStrip_ItemAdded expects Window at index 1 and Help next when a child's menus
        /// merge. The Recall submenu starts as None, a separator and Clear, and
        /// PopulateSavedSessionMenuList counts on exactly those three trailing items.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.mainMenuStrip = new System.Windows.Forms.MenuStrip();
            this.sessionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.newSensorSessionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveSessionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveSessionAsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.closeSessionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.recallSavedSessionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.noneToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.clearSavedSessionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.recallLogFileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.preferencesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.windowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cascadeSessionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tileSessionsHorizontallyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tileSessionsVerticallyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.userManualToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.aboutVirtualPowerMeterToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mainStatusStrip = new System.Windows.Forms.StatusStrip();
            this.mainMenuStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainMenuStrip
            // 
            this.mainMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.sessionsToolStripMenuItem,
            this.windowToolStripMenuItem,
            this.helpToolStripMenuItem});
            resources.ApplyResources(this.mainMenuStrip, "mainMenuStrip");
            this.mainMenuStrip.Name = "mainMenuStrip";
            this.mainMenuStrip.ItemAdded += new System.Windows.Forms.ToolStripItemEventHandler(this.mainMenuStrip_ItemAdded);
            // 
            // sessionsToolStripMenuItem
            // 
            this.sessionsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.newSensorSessionToolStripMenuItem,
            this.saveSessionToolStripMenuItem,
            this.saveSessionAsToolStripMenuItem,
            this.closeSessionToolStripMenuItem,
            this.toolStripSeparator2,
            this.recallSavedSessionToolStripMenuItem,
            this.recallLogFileToolStripMenuItem,
            this.toolStripSeparator3,
            this.preferencesToolStripMenuItem,
            this.toolStripSeparator5,
            this.exitToolStripMenuItem});
            this.sessionsToolStripMenuItem.Name = "sessionsToolStripMenuItem";
            resources.ApplyResources(this.sessionsToolStripMenuItem, "sessionsToolStripMenuItem");
            // 
            // newSensorSessionToolStripMenuItem
            // 
            this.newSensorSessionToolStripMenuItem.Name = "newSensorSessionToolStripMenuItem";
            resources.ApplyResources(this.newSensorSessionToolStripMenuItem, "newSensorSessionToolStripMenuItem");
            this.newSensorSessionToolStripMenuItem.Click += new System.EventHandler(this.newSensorSessionToolStripMenuItem_Click);
            // 
            // saveSessionToolStripMenuItem
            // 
            this.saveSessionToolStripMenuItem.Name = "saveSessionToolStripMenuItem";
            resources.ApplyResources(this.saveSessionToolStripMenuItem, "saveSessionToolStripMenuItem");
            this.saveSessionToolStripMenuItem.Click += new System.EventHandler(this.saveSessionToolStripMenuItem_Click);
            // 
            // saveSessionAsToolStripMenuItem
            // 
            this.saveSessionAsToolStripMenuItem.Name = "saveSessionAsToolStripMenuItem";
            resources.ApplyResources(this.saveSessionAsToolStripMenuItem, "saveSessionAsToolStripMenuItem");
            this.saveSessionAsToolStripMenuItem.Click += new System.EventHandler(this.saveSessionAsToolStripMenuItem_Click);
            // 
            // closeSessionToolStripMenuItem
            // 
            this.closeSessionToolStripMenuItem.Name = "closeSessionToolStripMenuItem";
            resources.ApplyResources(this.closeSessionToolStripMenuItem, "closeSessionToolStripMenuItem");
            this.closeSessionToolStripMenuItem.Click += new System.EventHandler(this.closeSessionToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            // 
            // recallSavedSessionToolStripMenuItem
            // 
            this.recallSavedSessionToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.noneToolStripMenuItem,
            this.toolStripSeparator1,
            this.clearSavedSessionsToolStripMenuItem});
            this.recallSavedSessionToolStripMenuItem.Name = "recallSavedSessionToolStripMenuItem";
            resources.ApplyResources(this.recallSavedSessionToolStripMenuItem, "recallSavedSessionToolStripMenuItem");
            // 
            // noneToolStripMenuItem
            // 
            resources.ApplyResources(this.noneToolStripMenuItem, "noneToolStripMenuItem");
            this.noneToolStripMenuItem.Name = "noneToolStripMenuItem";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // clearSavedSessionsToolStripMenuItem
            // 
            resources.ApplyResources(this.clearSavedSessionsToolStripMenuItem, "clearSavedSessionsToolStripMenuItem");
            this.clearSavedSessionsToolStripMenuItem.Name = "clearSavedSessionsToolStripMenuItem";
            this.clearSavedSessionsToolStripMenuItem.Click += new System.EventHandler(this.clearSavedSessionsToolStripMenuItem_Click);
            // 
            // recallLogFileToolStripMenuItem
            // 
            this.recallLogFileToolStripMenuItem.Name = "recallLogFileToolStripMenuItem";
            resources.ApplyResources(this.recallLogFileToolStripMenuItem, "recallLogFileToolStripMenuItem");
            this.recallLogFileToolStripMenuItem.Click += new System.EventHandler(this.recallLogFileToolStripMenuItem_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            // 
            // preferencesToolStripMenuItem
            // 
            this.preferencesToolStripMenuItem.Name = "preferencesToolStripMenuItem";
            resources.ApplyResources(this.preferencesToolStripMenuItem, "preferencesToolStripMenuItem");
            this.preferencesToolStripMenuItem.Click += new System.EventHandler(this.preferencesToolStripMenuItem_Click);
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            resources.ApplyResources(this.toolStripSeparator5, "toolStripSeparator5");
            // 
            // exitToolStripMenuItem
            // 
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            resources.ApplyResources(this.exitToolStripMenuItem, "exitToolStripMenuItem");
            this.exitToolStripMenuItem.Click += new System.EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // windowToolStripMenuItem
            // 
            this.windowToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cascadeSessionsToolStripMenuItem,
            this.tileSessionsHorizontallyToolStripMenuItem,
            this.tileSessionsVerticallyToolStripMenuItem});
            this.windowToolStripMenuItem.Name = "windowToolStripMenuItem";
            resources.ApplyResources(this.windowToolStripMenuItem, "windowToolStripMenuItem");
            // 
            // cascadeSessionsToolStripMenuItem
            // 
            this.cascadeSessionsToolStripMenuItem.Name = "cascadeSessionsToolStripMenuItem";
            resources.ApplyResources(this.cascadeSessionsToolStripMenuItem, "cascadeSessionsToolStripMenuItem");
            this.cascadeSessionsToolStripMenuItem.Click += new System.EventHandler(this.cascadeSessionsToolStripMenuItem_Click);
            // 
            // tileSessionsHorizontallyToolStripMenuItem
            // 
            this.tileSessionsHorizontallyToolStripMenuItem.Name = "tileSessionsHorizontallyToolStripMenuItem";
            resources.ApplyResources(this.tileSessionsHorizontallyToolStripMenuItem, "tileSessionsHorizontallyToolStripMenuItem");
            this.tileSessionsHorizontallyToolStripMenuItem.Click += new System.EventHandler(this.tileSessionsHorizontallyToolStripMenuItem_Click);
            // 
            // tileSessionsVerticallyToolStripMenuItem
            // 
            this.tileSessionsVerticallyToolStripMenuItem.Name = "tileSessionsVerticallyToolStripMenuItem";
            resources.ApplyResources(this.tileSessionsVerticallyToolStripMenuItem, "tileSessionsVerticallyToolStripMenuItem");
            this.tileSessionsVerticallyToolStripMenuItem.Click += new System.EventHandler(this.tileSessionsVerticallyToolStripMenuItem_Click);
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.userManualToolStripMenuItem,
            this.aboutVirtualPowerMeterToolStripMenuItem});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            resources.ApplyResources(this.helpToolStripMenuItem, "helpToolStripMenuItem");
            // 
            // userManualToolStripMenuItem
            // 
            this.userManualToolStripMenuItem.Name = "userManualToolStripMenuItem";
            resources.ApplyResources(this.userManualToolStripMenuItem, "userManualToolStripMenuItem");
            this.userManualToolStripMenuItem.Click += new System.EventHandler(this.userManualToolStripMenuItem_Click);
            // 
            // aboutVirtualPowerMeterToolStripMenuItem
            // 
            this.aboutVirtualPowerMeterToolStripMenuItem.Name = "aboutVirtualPowerMeterToolStripMenuItem";
            resources.ApplyResources(this.aboutVirtualPowerMeterToolStripMenuItem, "aboutVirtualPowerMeterToolStripMenuItem");
            this.aboutVirtualPowerMeterToolStripMenuItem.Click += new System.EventHandler(this.aboutVirtualPowerMeterToolStripMenuItem_Click);
            // 
            // mainStatusStrip
            // 
            resources.ApplyResources(this.mainStatusStrip, "mainStatusStrip");
            this.mainStatusStrip.Name = "mainStatusStrip";
            // 
            // frmMain
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.mainStatusStrip);
            this.Controls.Add(this.mainMenuStrip);
            this.IsMdiContainer = true;
            this.KeyPreview = true;
            this.MainMenuStrip = this.mainMenuStrip;
            this.Name = "frmMain";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.Shown += new System.EventHandler(this.frmMain_Shown);
            this.MdiChildActivate += new System.EventHandler(this.frmMain_MdiChildActivate);
            this.Resize += new System.EventHandler(this.frmMain_Resize);
            this.mainMenuStrip.ResumeLayout(false);
            this.mainMenuStrip.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        #region UI event handlers
        public frmMain()
        {
            InitializeComponent();
            // Saved sessions are not read here; that waits for the Load event.
            _openSessions = new List<ISensorSession>();
        }

        #region Form event handlers

        private void frmMain_Load(object sender, EventArgs e)
        {
            // Must come before the menu is populated, which reads _savedSessions.
            _savedSessions = LoadSessions();
            PopulateSavedSessionMenuList();
            // Also called on every Resize, so the background bitmap always matches the MDI client
            // size.
            LoadBackgoundImage();
        }

        private void frmMain_Resize(object sender, EventArgs e)
        {
            LoadBackgoundImage();
        }

        private void frmMain_Shown(object sender, EventArgs e)
        {
            // First run shows Preferences modally, then the flag is cleared and persisted so this
            // happens only once.
            if (Properties.Settings.Default.InitialStartup)
            {
                frmPreferences prefs = new frmPreferences();
                prefs.ShowDialog(this);

                Properties.Settings.Default.InitialStartup = false;
                Properties.Settings.Default.Save();
            }

            if (Properties.Settings.Default.ShowSelectSensorDialogOnStartup)
            {
                // Runs the same handler as the menu item, opening sensor selection.
                newSensorSessionToolStripMenuItem.PerformClick();
            }
        }

        private void frmMain_MdiChildActivate(object sender, EventArgs e)
        {
            // Also hooked to each session's Activated: under Mono a click that activates a child
            // raises only that. Only forms derived from frmPowerSensor become the target of Close Session.
            if (this.ActiveMdiChild != null && this.ActiveMdiChild.GetType().IsSubclassOf(typeof(frmPowerSensor)))
            {
                _activeSession = (frmPowerSensor)this.ActiveMdiChild;
            }

            // Mono merges the child's menus without raising ItemAdded: reorder once they are in.
            if (this.mainMenuStrip.Items.Count > 1 && this.mainMenuStrip.Items[1] == this.windowToolStripMenuItem)
            {
                // Passing null is harmless because the handler never reads its event args.
                mainMenuStrip_ItemAdded(this.mainMenuStrip, null);
            }
        }
        #endregion

        private void HandleSessionRecall(object sender, EventArgs e)
        {
            ToolStripItem item = (ToolStripItem)sender;
            // The menu item's Name holds the session name, set in PopulateSavedSessionMenuList.
            SessionConfiguration config = _savedSessions.GetSessionByName(item.Name);
            // Sensor choice is limited to the saved configuration's sensor type.
            frmSelectSensor sensorSelect = new frmSelectSensor(config.SensorType, _openSessions);
            
            if (sensorSelect.ShowDialog(this) == DialogResult.OK)
            {
                // Only the first selected sensor is used for a recalled configuration.
                PowerSensor sensor = sensorSelect.SelectedSensors[0];
                frmPowerSensor session = frmPowerSensor.CreateSensorSession(sensor);

                if (session != null)
                {
                    // The recalled configuration is assigned before the window is shown.
                    session.SessionConfiguration = config;
                    session.SessionClosing += new EventHandler(HandleSessionClosing);
                    session.Disposed += new EventHandler(HandleSessionDisposed);
                    session.Activated += new EventHandler(frmMain_MdiChildActivate);
                    session.MdiParent = this;
                    session.Show();
                    _openSessions.Add(session);
                    // Pumps messages with DoEvents until the session reports ready, so this
                    // handler returns only after the session is ready while the UI keeps
                    // repainting.
                    while (!session.SessionReady)
                    {
                        Application.DoEvents();
                    }
                }
                else
                {
                    MessageBox.Show(this, ResourceManager.GetString("ErrorLoadingSensorSession.Text"),
                        this.Text,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
            }
        }
        
        /// <summary>
        /// Runs when a session form is disposed, including log-file sessions, which
        /// HandleSessionClosing does not track.
        /// </summary>
        private void HandleSessionDisposed(object sender, EventArgs e)
        {
            // A closed session is no longer the target of Close Session.
            if (_activeSession == sender)
            {
                _activeSession = null;
            }

            // Restore the window style once no session windows remain in the MDI container
            if (MdiChildren.Length == 0 && FormBorderStyle != FormBorderStyle.Sizable)
            {
                FormBorderStyle = FormBorderStyle.Sizable;
                WindowState = FormWindowState.Normal;
            }
        }

        private void HandleSessionClosing(object sender, EventArgs e)
        {
            // A session with a name is written back to the file on close, so settings of a saved
            // or recalled session persist; an unnamed one is dropped.
            ISensorSession session = (ISensorSession)sender;
            SessionConfiguration config = session.SessionConfiguration;

            if (config.SessionName != null)
            {
                SaveSession(config);
            }
            _openSessions.Remove(session);
            // Preferences can be changed only while no tracked sessions are open.
            preferencesToolStripMenuItem.Enabled = (_openSessions.Count == 0);
        }

        #region Window layout event handlers
        /// <summary>
        /// LayoutMdi arranges every MDI child, log-file sessions included.
        /// </summary>
        private void cascadeSessionsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            LayoutMdi(MdiLayout.Cascade);
        }

        private void tileSessionsHorizontallyToolStripMenuItem_Click(object sender, EventArgs e)
        {
            LayoutMdi(MdiLayout.TileHorizontal);
        }

        private void tileSessionsVerticallyToolStripMenuItem_Click(object sender, EventArgs e)
        {
            LayoutMdi(MdiLayout.TileVertical);
        }
        #endregion

        #region Sessions menu event handlers

        private void saveSessionAsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The match is on the type name's prefix, so every frmPowerSensor-named subclass such
            // as frmPowerSensor5010 passes.
            if (this.ActiveMdiChild == null || !this.ActiveMdiChild.GetType().Name.StartsWith("frmPowerSensor"))
            {
                return;
            }

            // A copy is taken so the live session keeps its old name until a new one is confirmed.
            SessionConfiguration activeConfig = ((ISensorSession)this.ActiveMdiChild).SessionConfiguration.Copy();
            string origSessionName = activeConfig.SessionName;
            string newSessionName = null;
            DialogResult dlgResult;

            do
            {
                // A null result means the user cancelled the dialog.
                newSessionName = dlgSaveSession.ShowDialog(this);

                if (newSessionName == null)
                {
                    return;
                }

                // Confirm an overwrite of an existing saved session
                if (_savedSessions.GetSessionByName(newSessionName) != null)
                {
                    dlgResult = MessageBox.Show(this,
                        ResourceManager.GetString("OverwriteSession.Text"),
                        ResourceManager.GetString("OverwriteSession.Caption"),
                        MessageBoxButtons.YesNoCancel,
                        MessageBoxIcon.Information);

                    // Yes drops the old entry and ends the loop, No asks for another name, and
                    // Cancel abandons the save. For example, entering an existing name "A" and
                    // answering No prompts again; entering an unused "B" then breaks out.
                    if (dlgResult == DialogResult.Cancel)
                    {
                        return;
                    }

                    if (dlgResult != DialogResult.No)
                    {
                        // Removes the entry only from memory; SaveSession replaces it by name in
                        // the file.
                        _savedSessions.Remove(newSessionName);
                    }
                }
                else
                {
                    // No prior session found. Break from here.
                    break;
                }
            }
            while (dlgResult == DialogResult.No);

            // An unnamed session gets its live configuration renamed, so the open window now
            // carries the name. A named one switches to the copy, which leaves the entry under the
            // old name as stored.
            if (origSessionName == null)
            {
                // Unsaved session - Copy its configuration into the new session
                activeConfig = ((ISensorSession)this.ActiveMdiChild).SessionConfiguration;
            }
            else
            {
                // Modify the title of the configuration being saved
                ((ISensorSession)this.ActiveMdiChild).SessionConfiguration = activeConfig;
            }

            activeConfig.SessionName = newSessionName;
            SaveSession(activeConfig);
        }

        private void saveSessionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.ActiveMdiChild == null || !this.ActiveMdiChild.GetType().Name.StartsWith("frmPowerSensor"))
            {
                return;
            }

            SessionConfiguration activeConfig = ((ISensorSession)this.ActiveMdiChild).SessionConfiguration;
            // A named session overwrites its own entry; an unnamed one goes through Save As.
            if (activeConfig.SessionName != null)
            {
                // Save without prompting since this was a recalled session
                SaveSession(activeConfig);
            }
            else
            {
                // Present a Save As dialog for this previously unsaved session
                saveSessionAsToolStripMenuItem_Click(sender, e);
            }
        }

        private void closeSessionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_activeSession == null)
            {
                return;
            }

            // Closing disposes the form, and HandleSessionDisposed then clears _activeSession.
            _activeSession.Close();
        }
        #endregion

        /// <summary>
        /// Enabled only while no tracked session is open.
        /// </summary>
        private void preferencesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmPreferences prefs = new frmPreferences();
            prefs.ShowDialog(this);
        }

        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // i counts attempts and is capped at the starting count; j indexes the next
                // session to try. A closed session leaves the list through HandleSessionClosing,
                // so j stays put, while a session the user keeps open makes j step past it. With
                // three sessions where the second is kept: i=0 closes [0], i=1 keeps [0] and j
                // becomes 1, and i=2 closes [1]. One session remains, so the main form stays open.
                int openSessions = _openSessions.Count;
                for (int i = 0, j = 0; i < openSessions && _openSessions.Count > 0; i++)
                {
                    int preSize = _openSessions.Count;
                    frmPowerSensor session = (frmPowerSensor)_openSessions[j];
                    session.Close();

                    if (_openSessions.Count == preSize)
                    {
                        // User requested to not close this session
                        j++;
                    }
                }
            }
            catch { }

            // The main window closes only once every tracked session has closed; any exception in
            // the loop is ignored.
            if (_openSessions.Count == 0)
            {
                Close();
            }
        }

        private void userManualToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Check if the new language's user manual has been extracted or needs to be extracted
            Assembly asm = Assembly.GetEntryAssembly();
            // Concatenated with a backslash, unlike the page path below.
            string zipFile = Path.GetDirectoryName(asm.Location) + @"\Manual.zip";
            string languageCode = Properties.Settings.Default.LanguageCode;
            string cultureIndex;
            string htmlFile;

            // "Windows" and "en-US" use index.html; otherwise the language part before the dash is
            // appended, for example "fr-FR" gives indexfr.html.
            if (languageCode.Equals("Windows") || languageCode.Equals("en-US"))
            {
                cultureIndex = string.Empty;
            }
            else
            {
                cultureIndex = languageCode.Split(new char[1] { '-' })[0];
            }

            // Path.Combine: the page path is handed to the browser, which maps no backslashes.
            htmlFile = Path.Combine(Path.GetDirectoryName(asm.Location), Path.Combine("Manual", String.Format("index{0}.html", cultureIndex)));

            // Extraction happens only when the page is missing and the archive exists. It unpacks
            // next to the executable with an empty file filter.
            if (!File.Exists(htmlFile) && File.Exists(zipFile))
            {
                // It is possible to display the selected language's manual
                // Extract the manual from the Zip file
                FastZip extractor = new FastZip();
                extractor.ExtractZip(zipFile, Path.GetDirectoryName(zipFile), "");
            }

            if (File.Exists(htmlFile))
            {
                // Mono's shell execute opens no documents on Unix: the desktop's opener is asked.
                if (Environment.OSVersion.Platform == PlatformID.Unix)
                    System.Diagnostics.Process.Start("xdg-open", "\"" + htmlFile + "\"");
                else
                    System.Diagnostics.Process.Start(htmlFile);
            }
            else
            {
                // The message shows the path that was expected.
                MessageBox.Show(this, String.Format(ResourceManager.GetString("UserManualMissing.Text"), htmlFile),
                                ResourceManager.GetString("UserManualMissing.Caption"),
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error);
            }
        }

        private void clearSavedSessionsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DialogResult result = MessageBox.Show(this,
                                                 ResourceManager.GetString("ClearSavedSessions.Text"),
                                                 ResourceManager.GetString("ClearSavedSessions.Caption"),
                                                 MessageBoxButtons.YesNo,
                                                 MessageBoxIcon.Warning);
            
            // Only an explicit No aborts.
            if (result == DialogResult.No)
            {
                return;
            }

            try
            {
                // After deletion LoadSessions finds no file and returns an empty list; if deletion
                // fails, an empty list is used anyway.
                File.Delete(SAVED_SESSIONS_FILE);
                _savedSessions = LoadSessions();
            }
            catch
            {
                _savedSessions = new SensorSessionList();
            }
            // Writes the empty list, so the file then exists with no sessions.
            SaveSessions();
            PopulateSavedSessionMenuList();
        }

        private void newSensorSessionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmSelectSensor sensorSelect = new frmSelectSensor(_openSessions);
            if (sensorSelect.ShowDialog(this) == DialogResult.OK)
            {
                List<PowerSensor> sensors = sensorSelect.SelectedSensors;
                // Each selected sensor gets its own window; a sensor whose session cannot be
                // created shows an error, and the loop continues with the rest.
                foreach (PowerSensor sensor in sensors)
                {
                    frmPowerSensor session = frmPowerSensor.CreateSensorSession(sensor);
                    if (session != null)
                    {
                        session.SessionClosing += new EventHandler(HandleSessionClosing);
                        session.Disposed += new EventHandler(HandleSessionDisposed);
                        session.Activated += new EventHandler(frmMain_MdiChildActivate);
                        session.MdiParent = this;
                        // Called before Show here, but not on the recall path.
                        session.SessionConfiguration.RaisePropertyEvents();
                        session.Show();
                        _openSessions.Add(session);
                        while (!session.SessionReady)
                        {
                            Application.DoEvents();
                        }
                    }
                    else
                    {
                        MessageBox.Show(this, ResourceManager.GetString("ErrorLoadingSensorSession.Text"),
                            this.Text,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                    }
                }
                preferencesToolStripMenuItem.Enabled = (_openSessions.Count == 0);
            }
        }

        private void recallLogFileToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmLogBrowser logBrowser = new frmLogBrowser();
            if (logBrowser.ShowDialog(this) == DialogResult.OK)
            {
                foreach (SensorLog log in logBrowser.SelectedSensorLogs)
                {
                    // Log sessions are not added to _openSessions, so they do not disable
                    // Preferences, are not saved on close, and are skipped by the exit loop. No
                    // readiness wait is done for them.
                    frmPowerSensor session = frmPowerSensor.CreateSensorSession(log);
                    if (session != null)
                    {
                        session.SessionClosing += new EventHandler(HandleSessionClosing);
                        session.Disposed += new EventHandler(HandleSessionDisposed);
                        session.Activated += new EventHandler(frmMain_MdiChildActivate);
                        session.MdiParent = this;
                        session.Show();
                    }
                    else
                    {
                        MessageBox.Show(this, ResourceManager.GetString("ErrorLoadingSensorLog.Text"),
                            this.Text,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                    }
                }
            }
        }
        #endregion

        private void mainMenuStrip_ItemAdded(object sender, ToolStripItemEventArgs e)
        {
            // Move the Windows > Help menus to the end
            if (this.ActiveMdiChild == null)
            {
                return;
            }

            string type = this.ActiveMdiChild.GetType().Name;
            // Expected item count is the three own menus plus the child's merged menus: 7 for the
            // 5010, 5012 and 7020 forms, and 6 for the 5011.
            int menuCount = 3;
            if (type.Equals(typeof(frmPowerSensor5010).Name) ||
                type.Equals(typeof(frmPowerSensor5012).Name) ||
                type.Equals(typeof(frmPowerSensor7020).Name))
            {
                menuCount += 7;
            }
            else if (type.Equals(typeof(frmPowerSensor5011).Name))
            {
                menuCount += 6;
            }

            // Reorders only once the last merged item has arrived. For a 5011 child the count
            // reaches 9 with Window at index 1 and Help next. Moving each to the end in turn gives
            // Sessions, the six merged menus, Window, Help. For other child types the count is 3,
            // and the two moves restore the original order.
            if (!this._menuStripReordering && this.mainMenuStrip.Items.Count == menuCount)
            {
                // Set the lock to ensure there's no ItemAdded feedback loop
                this._menuStripReordering = true;

                // Move Windows from the 2nd position to the end
                ToolStripItem item = mainMenuStrip.Items[1];
                mainMenuStrip.Items.RemoveAt(1);
                mainMenuStrip.Items.Insert(mainMenuStrip.Items.Count, item);

                // Move Help from the 2nd position to the end
                item = mainMenuStrip.Items[1];
                mainMenuStrip.Items.RemoveAt(1);
                mainMenuStrip.Items.Insert(mainMenuStrip.Items.Count, item);

                // Release the lock
                this._menuStripReordering = false;
            }
        }

        private void aboutVirtualPowerMeterToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Shows the version and build date of the entry assembly and of the sensor library,
            // which reports its own version and build date.
            Assembly asm = Assembly.GetEntryAssembly();
            const string aboutFormat = "DALVETO:" + "\n" +
                          "  v{0}\t({1})" + "\n" + "\n" +
                          "TaldaRia.dll:" + "\n" +
                          "  v{2}\t({3})";
            string aboutMessage = String.Format(aboutFormat,
                asm.GetName().Version,
                GetBuildDate(asm).ToShortDateString(),
                TaldaRia.PowerSensor.GetVersion(),
                TaldaRia.PowerSensor.GetBuildDate().ToShortDateString());

            MessageBox.Show(this, aboutMessage, this.Text,
                MessageBoxButtons.OK,
                MessageBoxIcon.Information);
        }

        /// <summary>
        /// Read as the automatic .NET version scheme: build counts days after the base and revision
        /// counts two-second units. For example, build 100 and revision 1800 give 100 days and 3600
        /// seconds after the base, plus an hour if that moment falls in daylight saving time in the
        /// current zone.
        /// </summary>
        private static DateTime GetBuildDate(Assembly asm)
        {
            Version ver = asm.GetName().Version;
            DateTime dt;
            // Low build numbers or a zero revision are not decoded, and the file's last-write time
            // is used instead.
            if (ver.Build < 730 || ver.Revision == 0)
            {
                dt = System.IO.File.GetLastWriteTime(asm.Location);
            }
            else
            {
                dt = new DateTime(2000, 1, 1, 0, 0, 0);
                dt = dt.AddDays(ver.Build);
                dt = dt.AddSeconds(ver.Revision * 2);
                if (TimeZone.IsDaylightSavingTime(dt, TimeZone.CurrentTimeZone.GetDaylightChanges(dt.Year)))
                {
                    dt = dt.AddHours(1);
                }

                // A decoded date in the future or before the base also falls back to the file's
                // last-write time.
                if (dt > DateTime.Now || dt < new DateTime(2000, 1, 1, 0, 0, 0))
                {
                    dt = System.IO.File.GetLastWriteTime(asm.Location);
                }
            }

            return dt;
        }

        private void LoadBackgoundImage()
        {
            MdiClient mdiClient = null;
            // The first MdiClient with nonzero width is used; at zero width no image is drawn.
            foreach (Control c in this.Controls)
            {
                if (c is MdiClient && c.Width > 0)
                {
                    mdiClient = (MdiClient)c;
                    break;
                }
            }

            if (mdiClient != null)
            {
                Image backgroundImage = new Bitmap(mdiClient.Width, mdiClient.Height);
                Graphics gBg = Graphics.FromImage(backgroundImage);
                gBg.FillRectangle(new SolidBrush(ColorTranslator.FromHtml("#00334e")), 0, 0, mdiClient.Width, mdiClient.Height);
                // Anchored near the bottom-left. For example, a client height of 700, menu height
                // of 24 and banner height of 100 give y = 700 - 144 = 556.
                gBg.DrawImage(Properties.Resources.bird_banner, 0, mdiClient.Height - (mainMenuStrip.Height + Properties.Resources.bird_banner.Height + 20));
                gBg.Flush();
                gBg.Dispose();
                mdiClient.BackgroundImage = backgroundImage;
            }
        }

        private void SaveSession(SessionConfiguration config)
        {
            // Works on a fresh read of the file rather than _savedSessions. Remove then Add moves
            // the entry to the end of the list, which puts it first in the menu.
            SensorSessionList sessionList = LoadSessions();
            sessionList.Remove(config.SessionName);
            sessionList.Add(config);

            TextWriter writer = null;
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(SensorSessionList));
                // Overwrites the file as UTF-16; LoadSessions reads with the same encoding, and
                // the two must match.
                writer = new StreamWriter(SAVED_SESSIONS_FILE, false, Encoding.Unicode);
                XmlSerializerNamespaces savedNamespace = new XmlSerializerNamespaces();
                // Mapping the empty prefix stops the serializer from adding the xsi and xsd
                // namespace declarations to the root.
                savedNamespace.Add("", "");
                serializer.Serialize(writer, sessionList, savedNamespace);
            }
            catch (Exception e)
            {
                Logger.LogErr(e);
            }
            finally
            {
                if (writer != null)
                    writer.Close();
            }

            // Reloads from disk so the in-memory list and the menu show what was actually written.
            _savedSessions = LoadSessions();
            PopulateSavedSessionMenuList();
        }

        /// <summary>
        /// Writes _savedSessions exactly as held in memory; used by Clear Saved Sessions.
        /// </summary>
        private void SaveSessions()
        {
            TextWriter writer = null;
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(SensorSessionList));
                writer = new StreamWriter(SAVED_SESSIONS_FILE, false, Encoding.Unicode);
                XmlSerializerNamespaces savedNamespace = new XmlSerializerNamespaces();
                savedNamespace.Add("", "");
                serializer.Serialize(writer, _savedSessions, savedNamespace);
            }
            catch (Exception e)
            {
                Logger.LogErr(e);
            }
            finally
            {
                if (writer != null)
                    writer.Close();
            }
        }

        private SensorSessionList LoadSessions()
        {
            // A missing file means no saved sessions, not an error.
            if (!File.Exists(SAVED_SESSIONS_FILE))
            {
                return new SensorSessionList();
            }

            StreamReader fileStream = null;
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(SensorSessionList));
                fileStream = new StreamReader(SAVED_SESSIONS_FILE, Encoding.Unicode);
                // The finally block closes the reader even on this successful return.
                return (SensorSessionList)serializer.Deserialize(fileStream);
            }
            catch (Exception e)
            {
                Logger.LogErr(e);
            }
            finally
            {
                if (fileStream != null)
                    fileStream.Close();
            }

            // On error, backup the corrupted saved sessions file
            try
            {
                // A file that fails to deserialize is moved aside so the next load starts empty;
                // any failure of the move, for instance an existing backup, is ignored.
                File.Move(SAVED_SESSIONS_FILE, SAVED_SESSIONS_FILE + ".backup");
            }
            catch { }
            return new SensorSessionList();
        }

        private void PopulateSavedSessionMenuList()
        {
            // None shows only when the list is empty, and Clear is enabled only when it is not.
            noneToolStripMenuItem.Visible = (_savedSessions.Sessions.Count == 0);
            clearSavedSessionsToolStripMenuItem.Enabled = (_savedSessions.Sessions.Count > 0);

            // Everything above the fixed three trailing items is a previous session entry; each is
            // removed from the top with its handler detached.
            int itemCount = recallSavedSessionToolStripMenuItem.DropDownItems.Count - 3;

            for (int i = 0; i < itemCount; i++)
            {
                ToolStripItem item = recallSavedSessionToolStripMenuItem.DropDownItems[0];
                item.Click -= new EventHandler(HandleSessionRecall);
                recallSavedSessionToolStripMenuItem.DropDownItems.RemoveAt(0);
            }

            // Each entry is inserted at the top, so the list order is reversed. For [A, B, C] the
            // menu reads &1 C, &2 B, &3 A, with the most recently added entry first.
            for (int i = 0; i < _savedSessions.Sessions.Count; i++)
            {
                int sessionIndex = _savedSessions.Sessions.Count - i;
                SessionConfiguration config = _savedSessions.Sessions[i];
                // The leading ampersand makes the number the item's access key.
                ToolStripMenuItem menuItem = new System.Windows.Forms.ToolStripMenuItem("&" + sessionIndex + " " + config.SessionName);

                // Save the session name locally, and pass it to the event handler
                menuItem.Name = config.SessionName;
                menuItem.Click += new EventHandler(HandleSessionRecall);
                recallSavedSessionToolStripMenuItem.DropDownItems.Insert(0, menuItem);
            }
        }

        #region Main
        [STAThread]
        static void Main()
        {
            // The culture is set before any form exists, so InitializeComponent's resource lookups
            // use it; "Windows" keeps the system culture.
            string languageCode = Properties.Settings.Default.LanguageCode;

            if (!languageCode.Equals("Windows"))
            {
                System.Globalization.CultureInfo ci = System.Globalization.CultureInfo.GetCultureInfo(languageCode);
                System.Threading.Thread.CurrentThread.CurrentCulture = ci;
                System.Threading.Thread.CurrentThread.CurrentUICulture = ci;
            }

            // The sensor database is loaded before the main window is created.
            SensorDatabase.LoadDatabase();
            // Both rendering settings have to be applied before the first window is created.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmMain());
        }
        #endregion
    }
}

/*
 * A preferences dialog that loads stored application settings and the session logger's folder into
 * its controls, then writes them back when OK is pressed. The constructor fixes the history-size
 * limits, Load fills every control and may hide tabs according to DisplayMode, and btnOK_Click
 * checks the log folder before saving and may ask to restart for a language change. Both the
 * Cancel button and FormClosing go through Cancel, which repairs the log folder and history size
 * and settles DialogResult. The state shared with the rest of the program is the static
 * Settings.Default and SessionLogger.LogDirectory.
 */
namespace DALVETO.UI.Forms
{
    using DALVETO.Sensor;
    using DALVETO.Sensor.Session;
    using DALVETO.Properties;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Reflection;
    using System.Windows.Forms;
    using System.Globalization;

    /// <summary>
    /// Callers can read DialogResult after it closes: it is OK only when btnOK_Click reaches its
    /// end, and Cancel sets it to Cancel in every other case.
    /// </summary>
    public class frmPreferences : System.Windows.Forms.Form
    {

        #region Fields

        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        /// <summary>
        /// The designer makes this read-only, so it changes only through Browse, or when OK clears
        /// it because the folder is missing.
        /// </summary>
        private System.Windows.Forms.TextBox txtLogFolder;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button btnBrowse;
        private System.Windows.Forms.FolderBrowserDialog LogFolderBrowserDialog;
        private System.Windows.Forms.Button btnClearMessageBoxPref;
        private System.Windows.Forms.CheckBox cbShowSelectSensorDialogOnStartup;
        private System.Windows.Forms.TabControl tabPreferences;
        private System.Windows.Forms.TabPage tabGeneral;
        private System.Windows.Forms.TabPage tabLogging;
        private System.Windows.Forms.TabPage tabAdvanced;
        /// <summary>
        /// Its 10 to 10000 range is set in the constructor, not by the designer.
        /// </summary>
        private System.Windows.Forms.NumericUpDown nudPlotHistorySize;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.CheckBox cbChartingEnabled;
        /// <summary>
        /// Items are a mix of CultureInfo objects and the plain string "Windows", and btnOK_Click
        /// tells them apart by ToString.
        /// </summary>
        private System.Windows.Forms.ComboBox cbLanguage;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TableLayoutPanel pnlChartSettings;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.GroupBox gbLogFormat;
        private System.Windows.Forms.RadioButton rdoPDF;
        private System.Windows.Forms.RadioButton rdoCSV;
        private System.Windows.Forms.RadioButton rdoXML;

        /// <summary>
        /// All keeps all three tabs, while LoggingOnly removes General and Advanced during Load.
        /// </summary>
        public enum DisplayModeEnum
        {
            All,
            LoggingOnly
        }
        /// <summary>
        /// Starts at All, the enum's zero value, unless DisplayMode is set before the form loads.
        /// </summary>
        private DisplayModeEnum _displayMode;
        /// <summary>
        /// Only used by btnOK_Click to pass the chosen logging format on to a session.
        /// </summary>
        private SessionConfiguration _sessionConfig;

        #endregion

        #region Constructors

        protected override void Dispose(bool disposing)
        {
            if ((disposing && (components != null)))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Most text, sizes and positions come from culture resources through ApplyResources. The
        /// handlers for Load, FormClosing, the buttons and the charting check box are wired here,
        /// and SuspendLayout/ResumeLayout batch the layout work.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPreferences));
            this.btnBrowse = new System.Windows.Forms.Button();
            this.txtLogFolder = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.LogFolderBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
            this.btnClearMessageBoxPref = new System.Windows.Forms.Button();
            this.cbShowSelectSensorDialogOnStartup = new System.Windows.Forms.CheckBox();
            this.tabPreferences = new System.Windows.Forms.TabControl();
            this.tabGeneral = new System.Windows.Forms.TabPage();
            this.tabLogging = new System.Windows.Forms.TabPage();
            this.gbLogFormat = new System.Windows.Forms.GroupBox();
            this.rdoPDF = new System.Windows.Forms.RadioButton();
            this.rdoCSV = new System.Windows.Forms.RadioButton();
            this.rdoXML = new System.Windows.Forms.RadioButton();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.tabAdvanced = new System.Windows.Forms.TabPage();
            this.pnlChartSettings = new System.Windows.Forms.TableLayoutPanel();
            this.label2 = new System.Windows.Forms.Label();
            this.nudPlotHistorySize = new System.Windows.Forms.NumericUpDown();
            this.label3 = new System.Windows.Forms.Label();
            this.cbLanguage = new System.Windows.Forms.ComboBox();
            this.cbChartingEnabled = new System.Windows.Forms.CheckBox();
            this.tabPreferences.SuspendLayout();
            this.tabGeneral.SuspendLayout();
            this.tabLogging.SuspendLayout();
            this.gbLogFormat.SuspendLayout();
            this.tabAdvanced.SuspendLayout();
            this.pnlChartSettings.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudPlotHistorySize)).BeginInit();
            this.SuspendLayout();
            // 
            // btnBrowse
            // 
            this.btnBrowse.AccessibleDescription = null;
            this.btnBrowse.AccessibleName = null;
            resources.ApplyResources(this.btnBrowse, "btnBrowse");
            this.btnBrowse.BackColor = System.Drawing.SystemColors.Control;
            this.btnBrowse.BackgroundImage = null;
            this.btnBrowse.Font = null;
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.UseVisualStyleBackColor = true;
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // txtLogFolder
            // 
            this.txtLogFolder.AccessibleDescription = null;
            this.txtLogFolder.AccessibleName = null;
            resources.ApplyResources(this.txtLogFolder, "txtLogFolder");
            this.txtLogFolder.BackColor = System.Drawing.Color.White;
            this.txtLogFolder.BackgroundImage = null;
            this.txtLogFolder.Font = null;
            this.txtLogFolder.Name = "txtLogFolder";
            this.txtLogFolder.ReadOnly = true;
            // 
            // label1
            // 
            this.label1.AccessibleDescription = null;
            this.label1.AccessibleName = null;
            resources.ApplyResources(this.label1, "label1");
            this.label1.Font = null;
            this.label1.Name = "label1";
            // 
            // btnOK
            // 
            this.btnOK.AccessibleDescription = null;
            this.btnOK.AccessibleName = null;
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.BackgroundImage = null;
            this.btnOK.Font = null;
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.AccessibleDescription = null;
            this.btnCancel.AccessibleName = null;
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.BackgroundImage = null;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Font = null;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // LogFolderBrowserDialog
            // 
            resources.ApplyResources(this.LogFolderBrowserDialog, "LogFolderBrowserDialog");
            // 
            // btnClearMessageBoxPref
            // 
            this.btnClearMessageBoxPref.AccessibleDescription = null;
            this.btnClearMessageBoxPref.AccessibleName = null;
            resources.ApplyResources(this.btnClearMessageBoxPref, "btnClearMessageBoxPref");
            this.btnClearMessageBoxPref.BackgroundImage = null;
            this.btnClearMessageBoxPref.Font = null;
            this.btnClearMessageBoxPref.Name = "btnClearMessageBoxPref";
            this.btnClearMessageBoxPref.UseVisualStyleBackColor = true;
            this.btnClearMessageBoxPref.Click += new System.EventHandler(this.btnClearMessageBoxPref_Click);
            // 
            // cbShowSelectSensorDialogOnStartup
            // 
            this.cbShowSelectSensorDialogOnStartup.AccessibleDescription = null;
            this.cbShowSelectSensorDialogOnStartup.AccessibleName = null;
            resources.ApplyResources(this.cbShowSelectSensorDialogOnStartup, "cbShowSelectSensorDialogOnStartup");
            this.cbShowSelectSensorDialogOnStartup.BackgroundImage = null;
            this.cbShowSelectSensorDialogOnStartup.Font = null;
            this.cbShowSelectSensorDialogOnStartup.Name = "cbShowSelectSensorDialogOnStartup";
            this.cbShowSelectSensorDialogOnStartup.UseVisualStyleBackColor = true;
            // 
            // tabPreferences
            // 
            this.tabPreferences.AccessibleDescription = null;
            this.tabPreferences.AccessibleName = null;
            resources.ApplyResources(this.tabPreferences, "tabPreferences");
            this.tabPreferences.BackgroundImage = null;
            this.tabPreferences.Controls.Add(this.tabGeneral);
            this.tabPreferences.Controls.Add(this.tabLogging);
            this.tabPreferences.Controls.Add(this.tabAdvanced);
            this.tabPreferences.Font = null;
            this.tabPreferences.Name = "tabPreferences";
            this.tabPreferences.SelectedIndex = 0;
            // 
            // tabGeneral
            // 
            this.tabGeneral.AccessibleDescription = null;
            this.tabGeneral.AccessibleName = null;
            resources.ApplyResources(this.tabGeneral, "tabGeneral");
            this.tabGeneral.BackgroundImage = null;
            this.tabGeneral.Controls.Add(this.cbShowSelectSensorDialogOnStartup);
            this.tabGeneral.Controls.Add(this.btnClearMessageBoxPref);
            this.tabGeneral.Font = null;
            this.tabGeneral.Name = "tabGeneral";
            this.tabGeneral.UseVisualStyleBackColor = true;
            // 
            // tabLogging
            // 
            this.tabLogging.AccessibleDescription = null;
            this.tabLogging.AccessibleName = null;
            resources.ApplyResources(this.tabLogging, "tabLogging");
            this.tabLogging.BackgroundImage = null;
            this.tabLogging.Controls.Add(this.gbLogFormat);
            this.tabLogging.Controls.Add(this.label1);
            this.tabLogging.Controls.Add(this.btnBrowse);
            this.tabLogging.Controls.Add(this.txtLogFolder);
            this.tabLogging.Controls.Add(this.tableLayoutPanel1);
            this.tabLogging.Font = null;
            this.tabLogging.Name = "tabLogging";
            this.tabLogging.UseVisualStyleBackColor = true;
            // 
            // gbLogFormat
            // 
            this.gbLogFormat.AccessibleDescription = null;
            this.gbLogFormat.AccessibleName = null;
            resources.ApplyResources(this.gbLogFormat, "gbLogFormat");
            this.gbLogFormat.BackgroundImage = null;
            this.gbLogFormat.Controls.Add(this.rdoPDF);
            this.gbLogFormat.Controls.Add(this.rdoCSV);
            this.gbLogFormat.Controls.Add(this.rdoXML);
            this.gbLogFormat.Font = null;
            this.gbLogFormat.Name = "gbLogFormat";
            this.gbLogFormat.TabStop = false;
            // 
            // rdoPDF
            // 
            this.rdoPDF.AccessibleDescription = null;
            this.rdoPDF.AccessibleName = null;
            resources.ApplyResources(this.rdoPDF, "rdoPDF");
            this.rdoPDF.BackgroundImage = null;
            this.rdoPDF.Font = null;
            this.rdoPDF.Name = "rdoPDF";
            this.rdoPDF.TabStop = true;
            this.rdoPDF.UseVisualStyleBackColor = true;
            // 
            // rdoCSV
            // 
            this.rdoCSV.AccessibleDescription = null;
            this.rdoCSV.AccessibleName = null;
            resources.ApplyResources(this.rdoCSV, "rdoCSV");
            this.rdoCSV.BackgroundImage = null;
            this.rdoCSV.Font = null;
            this.rdoCSV.Name = "rdoCSV";
            this.rdoCSV.TabStop = true;
            this.rdoCSV.UseVisualStyleBackColor = true;
            // 
            // rdoXML
            // 
            this.rdoXML.AccessibleDescription = null;
            this.rdoXML.AccessibleName = null;
            resources.ApplyResources(this.rdoXML, "rdoXML");
            this.rdoXML.BackgroundImage = null;
            this.rdoXML.Font = null;
            this.rdoXML.Name = "rdoXML";
            this.rdoXML.TabStop = true;
            this.rdoXML.UseVisualStyleBackColor = true;
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AccessibleDescription = null;
            this.tableLayoutPanel1.AccessibleName = null;
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.BackgroundImage = null;
            this.tableLayoutPanel1.Font = null;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // tabAdvanced
            // 
            this.tabAdvanced.AccessibleDescription = null;
            this.tabAdvanced.AccessibleName = null;
            resources.ApplyResources(this.tabAdvanced, "tabAdvanced");
            this.tabAdvanced.BackgroundImage = null;
            this.tabAdvanced.Controls.Add(this.pnlChartSettings);
            this.tabAdvanced.Controls.Add(this.label3);
            this.tabAdvanced.Controls.Add(this.cbLanguage);
            this.tabAdvanced.Controls.Add(this.cbChartingEnabled);
            this.tabAdvanced.Font = null;
            this.tabAdvanced.Name = "tabAdvanced";
            this.tabAdvanced.UseVisualStyleBackColor = true;
            // 
            // pnlChartSettings
            // 
            this.pnlChartSettings.AccessibleDescription = null;
            this.pnlChartSettings.AccessibleName = null;
            resources.ApplyResources(this.pnlChartSettings, "pnlChartSettings");
            this.pnlChartSettings.BackgroundImage = null;
            this.pnlChartSettings.Controls.Add(this.label2, 0, 0);
            this.pnlChartSettings.Controls.Add(this.nudPlotHistorySize, 1, 0);
            this.pnlChartSettings.Font = null;
            this.pnlChartSettings.Name = "pnlChartSettings";
            // 
            // label2
            // 
            this.label2.AccessibleDescription = null;
            this.label2.AccessibleName = null;
            resources.ApplyResources(this.label2, "label2");
            this.label2.Font = null;
            this.label2.Name = "label2";
            // 
            // nudPlotHistorySize
            // 
            this.nudPlotHistorySize.AccessibleDescription = null;
            this.nudPlotHistorySize.AccessibleName = null;
            resources.ApplyResources(this.nudPlotHistorySize, "nudPlotHistorySize");
            this.nudPlotHistorySize.Font = null;
            this.nudPlotHistorySize.Name = "nudPlotHistorySize";
            // 
            // label3
            // 
            this.label3.AccessibleDescription = null;
            this.label3.AccessibleName = null;
            resources.ApplyResources(this.label3, "label3");
            this.label3.Font = null;
            this.label3.Name = "label3";
            // 
            // cbLanguage
            // 
            this.cbLanguage.AccessibleDescription = null;
            this.cbLanguage.AccessibleName = null;
            resources.ApplyResources(this.cbLanguage, "cbLanguage");
            this.cbLanguage.BackgroundImage = null;
            this.cbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbLanguage.Font = null;
            this.cbLanguage.FormattingEnabled = true;
            this.cbLanguage.Name = "cbLanguage";
            this.cbLanguage.Sorted = true;
            // 
            // cbChartingEnabled
            // 
            this.cbChartingEnabled.AccessibleDescription = null;
            this.cbChartingEnabled.AccessibleName = null;
            resources.ApplyResources(this.cbChartingEnabled, "cbChartingEnabled");
            this.cbChartingEnabled.BackgroundImage = null;
            this.cbChartingEnabled.Checked = true;
            this.cbChartingEnabled.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cbChartingEnabled.Font = null;
            this.cbChartingEnabled.Name = "cbChartingEnabled";
            this.cbChartingEnabled.UseVisualStyleBackColor = true;
            this.cbChartingEnabled.CheckedChanged += new System.EventHandler(this.cbEnableCharting_CheckedChanged);
            // 
            // frmPreferences
            // 
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.Controls.Add(this.tabPreferences);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Font = null;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = null;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmPreferences";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.frmPreferences_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmPreferences_FormClosing);
            this.tabPreferences.ResumeLayout(false);
            this.tabGeneral.ResumeLayout(false);
            this.tabGeneral.PerformLayout();
            this.tabLogging.ResumeLayout(false);
            this.tabLogging.PerformLayout();
            this.gbLogFormat.ResumeLayout(false);
            this.gbLogFormat.PerformLayout();
            this.tabAdvanced.ResumeLayout(false);
            this.tabAdvanced.PerformLayout();
            this.pnlChartSettings.ResumeLayout(false);
            this.pnlChartSettings.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudPlotHistorySize)).EndInit();
            this.ResumeLayout(false);

        }

        public frmPreferences()
        {
            InitializeComponent();
            // The limits must be set before Load assigns Value, because Load relies on 10000 being
            // in range.
            nudPlotHistorySize.Minimum = new decimal(10);
            nudPlotHistorySize.Maximum = new decimal(10000);
        }

        /// <summary>
        /// Chains to the parameterless constructor, so the limits are already set when the
        /// configuration is stored.
        /// </summary>
        public frmPreferences(SessionConfiguration config)
            : this()
        {
            _sessionConfig = config;
        }

        #endregion


        #region Property Accessors

        public DisplayModeEnum DisplayMode
        {
            get { return _displayMode; }
            set { _displayMode = value; }
        }

        #endregion


        #region Event Handlers

        private void frmPreferences_Load(object sender, System.EventArgs e)
        {
            // This can be empty or name a folder that no longer exists, and btnOK_Click checks
            // both cases.
            this.txtLogFolder.Text = SessionLogger.LogDirectory;
            // If the stored format matches none of these, no button is checked, and OK then leaves
            // LoggingFormat unchanged.
            this.rdoXML.Checked = Settings.Default.LoggingFormat.Equals(SessionLogFormat.XML.ToString());
            this.rdoCSV.Checked = Settings.Default.LoggingFormat.Equals(SessionLogFormat.CSV.ToString());
            this.rdoPDF.Checked = Settings.Default.LoggingFormat.Equals(SessionLogFormat.PDF.ToString());
            
            cbShowSelectSensorDialogOnStartup.Checked = Settings.Default.ShowSelectSensorDialogOnStartup;
            // The box starts checked, so CheckedChanged fires only when the stored value is false,
            // and that disables pnlChartSettings. With true nothing fires and the panel stays
            // enabled.
            cbChartingEnabled.Checked = Settings.Default.ChartingEnabled;
            
            // A stored size of 0 is treated as unset and shown as the maximum. Any other stored
            // value must lie within 10 to 10000, or NumericUpDown throws when Value is set.
            if (Settings.Default.ChartPlotHistorySize == 0)
            {
                nudPlotHistorySize.Value = new decimal(10000);
            }
            else
            {
                nudPlotHistorySize.Value = Settings.Default.ChartPlotHistorySize;
            }

            // Used in the loop below to probe for a satellite assembly for each culture.
            Assembly executer = Assembly.GetExecutingAssembly();
            // Get all the language folders
            CultureInfo[] folderCultures = CultureInfo.GetCultures(CultureTypes.NeutralCultures | CultureTypes.SpecificCultures);
            foreach (CultureInfo culture in folderCultures)
            {
                // Create the folder strings
                String folderName = Path.GetDirectoryName(Application.ExecutablePath) + "\\" + culture.Name;
                // Check if it exists
                if (Directory.Exists(folderName))
                {
                    try
                    {
                        // Try initializing resource manager for that lang, if if fails
                        // there exists no satellite assembly
                        executer.GetSatelliteAssembly(culture);
                        // A culture is listed only if a folder with its name exists next to the
                        // executable and its satellite assembly loads. A failed load is ignored,
                        // and that culture is left out.
                        cbLanguage.Items.Add(culture);
                    }
                    catch
                    {
                    }
                }
            }
            // Add Windows to list
            cbLanguage.Items.Add("Windows");
            // This can duplicate a culture already added from the folders. Sorted is true, so the
            // list is ordered by display text.
            cbLanguage.Items.Add(CultureInfo.InstalledUICulture);
            // Get the language combo box to correct them
            if (Settings.Default.LanguageCode.Equals("Windows"))
            {
                // This matches the "Windows" string entry by string equality.
                cbLanguage.SelectedItem = "Windows";
            }
            else
            {
                // GetCultureInfo returns a new instance, but CultureInfo compares by value, so it
                // can still match a list entry. If no entry matches, nothing is selected.
                cbLanguage.SelectedItem = CultureInfo.GetCultureInfo(Settings.Default.LanguageCode);
            }

            // Only LoggingOnly changes anything here; All leaves the tab set as the designer built
            // it.
            switch (_displayMode)
            {
                // LoggingOnly must be set before the form loads. Removing the tabs does not stop
                // OK from saving the hidden controls, which still hold the values loaded above.
                // The logging page is selected first: Mono does not show the page left when the
                // selected one is removed.
                case DisplayModeEnum.LoggingOnly:
                    {
                        this.tabPreferences.SelectedTab = this.tabLogging;
                        this.tabPreferences.TabPages.Remove(tabGeneral);
                        this.tabPreferences.TabPages.Remove(this.tabAdvanced);
                    }
                    break;
            }
        }
        /// <summary>
        /// Runs on every close, including the title bar button and the Close at the end of
        /// btnOK_Click. It passes false because the form is already closing.
        /// </summary>
        private void frmPreferences_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            this.Cancel(false);
        }
        /// <summary>
        /// Only the enabled state changes; btnOK_Click still saves the history size while the panel
        /// is disabled.
        /// </summary>
        private void cbEnableCharting_CheckedChanged(object sender, System.EventArgs e)
        {
            this.pnlChartSettings.Enabled = cbChartingEnabled.Checked;
        }
        /// <summary>
        /// btnOK has no DialogResult in the designer, so the form stays open after either folder
        /// check fails until this method sets OK and closes it.
        /// </summary>
        private void btnOK_Click(object sender, System.EventArgs e)
        {
            // For example, after the folder is cleared by the check below, pressing OK again stops
            // here and switches to the logging tab.
            if (this.txtLogFolder.Text.Length == 0)
            {
                this.tabPreferences.SelectedTab = this.tabLogging;
                MessageBox.Show(this, ResourceManager.GetString("DefaultLogDirectory1.Text"), ResourceManager.GetString("DefaultLogDirectory.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            if (!Directory.Exists(this.txtLogFolder.Text))
            {
                this.tabPreferences.SelectedTab = this.tabLogging;
                MessageBox.Show(this, ResourceManager.GetString("DefaultLogDirectory2.Text"), ResourceManager.GetString("DefaultLogDirectory.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                // Clearing the text means a second OK shows the empty-folder message until a
                // folder is browsed again.
                txtLogFolder.Clear();
                return;
            }

            // The folder is stored before the language prompt, so choosing Cancel there still
            // keeps the new folder.
            SessionLogger.LogDirectory = this.txtLogFolder.Text;

            if (rdoXML.Checked)
            {
                Settings.Default.LoggingFormat = SessionLogFormat.XML.ToString();
            }
            else if (rdoCSV.Checked)
            {
                Settings.Default.LoggingFormat = SessionLogFormat.CSV.ToString();
            }
            else if (rdoPDF.Checked)
            {
                Settings.Default.LoggingFormat = SessionLogFormat.PDF.ToString();
            }

            // This is null when the parameterless constructor is used. In that case only the
            // application settings change.
            if (_sessionConfig != null)
            {
                _sessionConfig.SetProperty(SessionPropertyName.LoggingFormat, Settings.Default.LoggingFormat);
            }

            Settings.Default.ShowSelectSensorDialogOnStartup = this.cbShowSelectSensorDialogOnStartup.Checked;
            // The control's range of 10 to 10000 means the cast always fits in an int.
            Settings.Default.ChartPlotHistorySize = (int)nudPlotHistorySize.Value;
            Settings.Default.ChartingEnabled = cbChartingEnabled.Checked;

            // No is the default when the language is unchanged, so the code falls through to save
            // and close.
            DialogResult restartRequired = DialogResult.No;
            String languageCode = null;
            // Null happens when Load found no entry for the stored code, and the stored code is
            // then kept, so no prompt appears.
            if (cbLanguage.SelectedItem == null)
            {
                languageCode = Settings.Default.LanguageCode;
            }
            else if (cbLanguage.SelectedItem.ToString().Equals("Windows"))
            {
                languageCode = cbLanguage.SelectedItem.ToString();
            }
            else
            {
                // This is the culture's name, such as "fr" or "de-DE", which Load later passes to
                // GetCultureInfo.
                languageCode = ((CultureInfo)cbLanguage.SelectedItem).Name;
            }
            // Example: the stored value is "Windows" and "fr" is chosen, so a prompt appears. Yes
            // saves and restarts, No saves and closes, and Cancel saves but leaves the dialog
            // open.
            if (!Settings.Default.LanguageCode.Equals(languageCode))
            {
                restartRequired = MessageBox.Show(this, ResourceManager.GetString("LanguageChangeRestart.Text"),
                    ResourceManager.GetString("LanguageChangeRestart.Caption"),
                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
            }
            // The language code and all other settings are saved before the restart answer is
            // checked. Choosing Cancel in the prompt keeps the dialog open, but the changes are
            // already stored.
            Settings.Default.LanguageCode = languageCode;
            Settings.Default.Save();
            if (restartRequired == DialogResult.Yes)
            {
                // The restart happens after Save, so the new process starts with the chosen
                // language code.
                Application.Restart();
            }
            else if (restartRequired == DialogResult.Cancel)
            {
                return;
            }

            // Close raises FormClosing, which calls Cancel(false). Cancel sees OK here and leaves
            // it in place.
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Cancel(true) runs its checks and then calls Close, and FormClosing then calls
        /// Cancel(false) as the form closes.
        /// </summary>
        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            this.Cancel(true);
        }
        private void btnBrowse_Click(object sender, System.EventArgs e)
        {
            // Browsing starts from the logger's current folder, not from the text box.
            this.LogFolderBrowserDialog.SelectedPath = SessionLogger.LogDirectory;
            // The dialog is owned by this form, and the text box changes only when the user
            // confirms.
            if (LogFolderBrowserDialog.ShowDialog(this) == DialogResult.OK)
            {
                this.txtLogFolder.Text = LogFolderBrowserDialog.SelectedPath;
            }
        }

        /// <summary>
        /// The confirmation appears only when ClearMessageBoxPreferences returns true, and nothing
        /// is shown otherwise.
        /// </summary>
        private void btnClearMessageBoxPref_Click(object sender, EventArgs e)
        {
            if (MessageUtil.ClearMessageBoxPreferences())
            {
                MessageBox.Show(this, ResourceManager.GetString("ClearMessageBoxPreferences.Text"), ResourceManager.GetString("ClearMessageBoxPreferences.Caption"));
            }
        }

        #endregion


        #region Private/Protected Methods

        /// <summary>
        /// Runs on every close, both from the Cancel button and from FormClosing, which also fires
        /// after OK closes the form. So the log folder fallback and the history-size default apply
        /// whichever way the dialog is left.
        /// </summary>
        private void Cancel(Boolean closeForm)
        {
            // The || stops at the empty check, so Directory.Exists is consulted only for a
            // non-empty path.
            if (SessionLogger.LogDirectory.Length == 0 ||
                !Directory.Exists(SessionLogger.LogDirectory))
            {
                // The folder is only named here, under the user's Personal folder, and it is not
                // created. The message inserts the new path through a format placeholder.
                String defaultLogDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal);
                // The folder name is appended with a literal backslash separator.
                defaultLogDirectory += "\\DALVETO2 Logs";
                SessionLogger.LogDirectory = defaultLogDirectory;
                MessageBox.Show(this,  
                    String.Format(ResourceManager.GetString("DefaultLogDirectory3.Text"), SessionLogger.LogDirectory), 
                    ResourceManager.GetString("DefaultLogDirectory.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }

            // This repairs an unset history size even when the dialog is cancelled, using the same
            // default as Load.
            if (Settings.Default.ChartPlotHistorySize == 0)
            {
                Settings.Default.ChartPlotHistorySize = 10000;
                Settings.Default.Save();
            }

            // OK set by btnOK_Click is kept, and any other value, such as None from the title bar
            // close, becomes Cancel.
            if (this.DialogResult != DialogResult.OK)
            {
                this.DialogResult = DialogResult.Cancel;
            }
            // Only the Cancel button asks for Close here. The FormClosing path passes false
            // because the form is already closing.
            if (closeForm)            // prevent double Close from frmPreferences_FormClosing
            {
                this.Close();
            }
        }

        #endregion
    }
}

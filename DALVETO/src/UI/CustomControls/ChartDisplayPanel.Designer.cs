namespace DALVETO.UI.CustomControls
{
    partial class ChartDisplayPanel
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ChartDisplayPanel));
            this.pnlDetailsLayout = new System.Windows.Forms.TableLayoutPanel();
            this.label1 = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.lblElapsedTime = new System.Windows.Forms.Label();
            this.lblSecondaryValue2Desc = new System.Windows.Forms.Label();
            this.lblSecondaryValue1Desc = new System.Windows.Forms.Label();
            this.pnlSecondaryValue1 = new System.Windows.Forms.Panel();
            this.lblSecondaryValue1 = new ValueUnitsLabel();
            this.pnlSecondaryValue2 = new System.Windows.Forms.Panel();
            this.lblSecondaryValue2 = new ValueUnitsLabel();
            this.label5 = new System.Windows.Forms.Label();
            this.pnlControlPanel = new System.Windows.Forms.TableLayoutPanel();
            this.btnStepForward = new System.Windows.Forms.Button();
            this.btnStepBack = new System.Windows.Forms.Button();
            this.btnMoveToStart = new System.Windows.Forms.Button();
            this.btnMoveToEnd = new System.Windows.Forms.Button();
            this.panel1 = new System.Windows.Forms.Panel();
            this.cbAutoScroll = new System.Windows.Forms.CheckBox();
            this._chart = new NationalInstruments.UI.WindowsForms.ScatterGraph();
            this.DeltaUpperCursor = new NationalInstruments.UI.XYCursor();
            this.scatterPlot1 = new NationalInstruments.UI.ScatterPlot();
            this._timeAxis = new NationalInstruments.UI.XAxis();
            this.yAxis1 = new NationalInstruments.UI.YAxis();
            this.DeltaLowerCursor = new NationalInstruments.UI.XYCursor();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this._chartContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.showMarkersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.showGridToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.showPointsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.bestFitDataToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.setLowerDeltaMarkerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.setUpperDeltaMarkerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.clearPlotHistoryToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pnlDeltaMarkers = new System.Windows.Forms.TableLayoutPanel();
            this.panel6 = new System.Windows.Forms.Panel();
            this.txtUpperDeltaPos = new System.Windows.Forms.MaskedTextBox();
            this.txtUpperDeltaValue = new System.Windows.Forms.TextBox();
            this.panel7 = new System.Windows.Forms.Panel();
            this.txtDeltaDifference = new System.Windows.Forms.TextBox();
            this.panel8 = new System.Windows.Forms.Panel();
            this.txtLowerDeltaPos = new System.Windows.Forms.MaskedTextBox();
            this.txtLowerDeltaValue = new System.Windows.Forms.TextBox();
            this.pnlDetailsLayout.SuspendLayout();
            this.panel4.SuspendLayout();
            this.pnlSecondaryValue1.SuspendLayout();
            this.pnlSecondaryValue2.SuspendLayout();
            this.pnlControlPanel.SuspendLayout();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._chart)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DeltaUpperCursor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DeltaLowerCursor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this._chartContextMenu.SuspendLayout();
            this.pnlDeltaMarkers.SuspendLayout();
            this.panel6.SuspendLayout();
            this.panel7.SuspendLayout();
            this.panel8.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlDetailsLayout
            // 
            resources.ApplyResources(this.pnlDetailsLayout, "pnlDetailsLayout");
            this.pnlDetailsLayout.Controls.Add(this.label1, 1, 0);
            this.pnlDetailsLayout.Controls.Add(this.panel4, 1, 2);
            this.pnlDetailsLayout.Controls.Add(this.lblSecondaryValue2Desc, 2, 0);
            this.pnlDetailsLayout.Controls.Add(this.lblSecondaryValue1Desc, 0, 0);
            this.pnlDetailsLayout.Controls.Add(this.pnlSecondaryValue1, 0, 2);
            this.pnlDetailsLayout.Controls.Add(this.pnlSecondaryValue2, 2, 2);
            this.pnlDetailsLayout.Controls.Add(this.label5, 0, 1);
            this.pnlDetailsLayout.Name = "pnlDetailsLayout";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // panel4
            // 
            this.panel4.BackColor = System.Drawing.Color.DarkGray;
            this.panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel4.Controls.Add(this.lblElapsedTime);
            resources.ApplyResources(this.panel4, "panel4");
            this.panel4.Name = "panel4";
            // 
            // lblElapsedTime
            // 
            resources.ApplyResources(this.lblElapsedTime, "lblElapsedTime");
            this.lblElapsedTime.Name = "lblElapsedTime";
            // 
            // lblSecondaryValue2Desc
            // 
            resources.ApplyResources(this.lblSecondaryValue2Desc, "lblSecondaryValue2Desc");
            this.lblSecondaryValue2Desc.ForeColor = System.Drawing.Color.Red;
            this.lblSecondaryValue2Desc.Name = "lblSecondaryValue2Desc";
            // 
            // lblSecondaryValue1Desc
            // 
            resources.ApplyResources(this.lblSecondaryValue1Desc, "lblSecondaryValue1Desc");
            this.lblSecondaryValue1Desc.Name = "lblSecondaryValue1Desc";
            // 
            // pnlSecondaryValue1
            // 
            this.pnlSecondaryValue1.BackColor = System.Drawing.Color.DimGray;
            this.pnlSecondaryValue1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlSecondaryValue1.Controls.Add(this.lblSecondaryValue1);
            resources.ApplyResources(this.pnlSecondaryValue1, "pnlSecondaryValue1");
            this.pnlSecondaryValue1.Name = "pnlSecondaryValue1";
            // 
            // lblSecondaryValue1
            // 
            this.lblSecondaryValue1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblSecondaryValue1, "lblSecondaryValue1");
            this.lblSecondaryValue1.ForeColor = System.Drawing.Color.Lime;
            this.lblSecondaryValue1.Name = "lblSecondaryValue1";
            // 
            // pnlSecondaryValue2
            // 
            this.pnlSecondaryValue2.BackColor = System.Drawing.Color.DimGray;
            this.pnlSecondaryValue2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlSecondaryValue2.Controls.Add(this.lblSecondaryValue2);
            resources.ApplyResources(this.pnlSecondaryValue2, "pnlSecondaryValue2");
            this.pnlSecondaryValue2.Name = "pnlSecondaryValue2";
            // 
            // lblSecondaryValue2
            // 
            this.lblSecondaryValue2.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblSecondaryValue2, "lblSecondaryValue2");
            this.lblSecondaryValue2.ForeColor = System.Drawing.Color.Red;
            this.lblSecondaryValue2.Name = "lblSecondaryValue2";
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.BackColor = System.Drawing.Color.DarkGray;
            this.label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlDetailsLayout.SetColumnSpan(this.label5, 3);
            this.label5.Name = "label5";
            // 
            // pnlControlPanel
            // 
            resources.ApplyResources(this.pnlControlPanel, "pnlControlPanel");
            this.pnlControlPanel.Controls.Add(this.btnStepForward, 3, 0);
            this.pnlControlPanel.Controls.Add(this.btnStepBack, 1, 0);
            this.pnlControlPanel.Controls.Add(this.btnMoveToStart, 0, 0);
            this.pnlControlPanel.Controls.Add(this.btnMoveToEnd, 4, 0);
            this.pnlControlPanel.Controls.Add(this.panel1, 2, 0);
            this.pnlControlPanel.Name = "pnlControlPanel";
            // 
            // btnStepForward
            // 
            resources.ApplyResources(this.btnStepForward, "btnStepForward");
            this.btnStepForward.BackColor = System.Drawing.Color.LightGray;
            this.btnStepForward.Name = "btnStepForward";
            this.btnStepForward.UseVisualStyleBackColor = false;
            this.btnStepForward.Click += new System.EventHandler(this.btnStepForward_Click);
            // 
            // btnStepBack
            // 
            resources.ApplyResources(this.btnStepBack, "btnStepBack");
            this.btnStepBack.BackColor = System.Drawing.Color.LightGray;
            this.btnStepBack.Name = "btnStepBack";
            this.btnStepBack.UseVisualStyleBackColor = false;
            this.btnStepBack.Click += new System.EventHandler(this.btnStepBack_Click);
            // 
            // btnMoveToStart
            // 
            resources.ApplyResources(this.btnMoveToStart, "btnMoveToStart");
            this.btnMoveToStart.BackColor = System.Drawing.Color.LightGray;
            this.btnMoveToStart.Name = "btnMoveToStart";
            this.btnMoveToStart.UseVisualStyleBackColor = false;
            this.btnMoveToStart.Click += new System.EventHandler(this.btnMoveToStart_Click);
            // 
            // btnMoveToEnd
            // 
            resources.ApplyResources(this.btnMoveToEnd, "btnMoveToEnd");
            this.btnMoveToEnd.BackColor = System.Drawing.Color.LightGray;
            this.btnMoveToEnd.Name = "btnMoveToEnd";
            this.btnMoveToEnd.UseVisualStyleBackColor = false;
            this.btnMoveToEnd.Click += new System.EventHandler(this.btnMoveToEnd_Click);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.cbAutoScroll);
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // cbAutoScroll
            // 
            resources.ApplyResources(this.cbAutoScroll, "cbAutoScroll");
            this.cbAutoScroll.Checked = true;
            this.cbAutoScroll.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cbAutoScroll.Name = "cbAutoScroll";
            this.cbAutoScroll.UseVisualStyleBackColor = true;
            this.cbAutoScroll.CheckedChanged += new System.EventHandler(this.cbAutoScroll_CheckedChanged);
            // 
            // _chart
            // 
            resources.ApplyResources(this._chart, "_chart");
            this._chart.CaptionBackColor = System.Drawing.Color.Transparent;
            this._chart.CaptionFont = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._chart.Cursors.AddRange(new NationalInstruments.UI.XYCursor[] {
            this.DeltaUpperCursor,
            this.DeltaLowerCursor});
            this._chart.Name = "_chart";
            this._chart.Plots.AddRange(new NationalInstruments.UI.ScatterPlot[] {
            this.scatterPlot1});
            this._chart.XAxes.AddRange(new NationalInstruments.UI.XAxis[] {
            this._timeAxis});
            this._chart.YAxes.AddRange(new NationalInstruments.UI.YAxis[] {
            this.yAxis1});
            this._chart.PlotAreaMouseDown += new System.Windows.Forms.MouseEventHandler(this._chart_PlotAreaMouseDown);
            this._chart.MouseUp += new System.Windows.Forms.MouseEventHandler(this._chart_MouseUp);
            // 
            // DeltaUpperCursor
            // 
            this.DeltaUpperCursor.Color = System.Drawing.Color.Lime;
            this.DeltaUpperCursor.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.None;
            this.DeltaUpperCursor.Plot = this.scatterPlot1;
            this.DeltaUpperCursor.PointStyle = NationalInstruments.UI.PointStyle.EmptyTriangleLeft;
            this.DeltaUpperCursor.SnapMode = NationalInstruments.UI.CursorSnapMode.NearestPoint;
            // 
            // scatterPlot1
            // 
            this.scatterPlot1.XAxis = this._timeAxis;
            this.scatterPlot1.YAxis = this.yAxis1;
            // 
            // _timeAxis
            // 
            this._timeAxis.Caption = "Time (hh:mm:ss)";
            this._timeAxis.Mode = NationalInstruments.UI.AxisMode.Fixed;
            // 
            // DeltaLowerCursor
            // 
            this.DeltaLowerCursor.Color = System.Drawing.Color.Yellow;
            this.DeltaLowerCursor.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.None;
            this.DeltaLowerCursor.Plot = this.scatterPlot1;
            this.DeltaLowerCursor.PointStyle = NationalInstruments.UI.PointStyle.EmptyTriangleRight;
            this.DeltaLowerCursor.SnapMode = NationalInstruments.UI.CursorSnapMode.NearestPoint;
            // 
            // pictureBox3
            // 
            resources.ApplyResources(this.pictureBox3, "pictureBox3");
            this.pictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox3.Image = global::DALVETO.Properties.Resources.deltaArrow;
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.TabStop = false;
            // 
            // pictureBox2
            // 
            resources.ApplyResources(this.pictureBox2, "pictureBox2");
            this.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.TabStop = false;
            // 
            // pictureBox1
            // 
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox1.Image = global::DALVETO.Properties.Resources.yellowArrow;
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // _chartContextMenu
            // 
            this._chartContextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.showMarkersToolStripMenuItem,
            this.showGridToolStripMenuItem,
            this.showPointsToolStripMenuItem,
            this.toolStripSeparator1,
            this.bestFitDataToolStripMenuItem,
            this.setLowerDeltaMarkerToolStripMenuItem,
            this.setUpperDeltaMarkerToolStripMenuItem,
            this.toolStripSeparator2,
            this.clearPlotHistoryToolStripMenuItem});
            this._chartContextMenu.Name = "_chartContextMenu";
            resources.ApplyResources(this._chartContextMenu, "_chartContextMenu");
            // 
            // showMarkersToolStripMenuItem
            // 
            this.showMarkersToolStripMenuItem.Checked = true;
            this.showMarkersToolStripMenuItem.CheckOnClick = true;
            this.showMarkersToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.showMarkersToolStripMenuItem.Name = "showMarkersToolStripMenuItem";
            resources.ApplyResources(this.showMarkersToolStripMenuItem, "showMarkersToolStripMenuItem");
            this.showMarkersToolStripMenuItem.Click += new System.EventHandler(this.showMarkersToolStripMenuItem_Click);
            // 
            // showGridToolStripMenuItem
            // 
            this.showGridToolStripMenuItem.CheckOnClick = true;
            this.showGridToolStripMenuItem.Name = "showGridToolStripMenuItem";
            resources.ApplyResources(this.showGridToolStripMenuItem, "showGridToolStripMenuItem");
            this.showGridToolStripMenuItem.Click += new System.EventHandler(this.showGridToolStripMenuItem_Click);
            // 
            // showPointsToolStripMenuItem
            // 
            this.showPointsToolStripMenuItem.CheckOnClick = true;
            this.showPointsToolStripMenuItem.Name = "showPointsToolStripMenuItem";
            resources.ApplyResources(this.showPointsToolStripMenuItem, "showPointsToolStripMenuItem");
            this.showPointsToolStripMenuItem.Click += new System.EventHandler(this.showPointsToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // bestFitDataToolStripMenuItem
            // 
            this.bestFitDataToolStripMenuItem.Name = "bestFitDataToolStripMenuItem";
            resources.ApplyResources(this.bestFitDataToolStripMenuItem, "bestFitDataToolStripMenuItem");
            this.bestFitDataToolStripMenuItem.Click += new System.EventHandler(this.bestFitDataToolStripMenuItem_Click);
            // 
            // setLowerDeltaMarkerToolStripMenuItem
            // 
            this.setLowerDeltaMarkerToolStripMenuItem.Name = "setLowerDeltaMarkerToolStripMenuItem";
            resources.ApplyResources(this.setLowerDeltaMarkerToolStripMenuItem, "setLowerDeltaMarkerToolStripMenuItem");
            this.setLowerDeltaMarkerToolStripMenuItem.Click += new System.EventHandler(this.setLowerDeltaMarkerToolStripMenuItem_Click);
            // 
            // setUpperDeltaMarkerToolStripMenuItem
            // 
            this.setUpperDeltaMarkerToolStripMenuItem.Name = "setUpperDeltaMarkerToolStripMenuItem";
            resources.ApplyResources(this.setUpperDeltaMarkerToolStripMenuItem, "setUpperDeltaMarkerToolStripMenuItem");
            this.setUpperDeltaMarkerToolStripMenuItem.Click += new System.EventHandler(this.setUpperDeltaMarkerToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            // 
            // clearPlotHistoryToolStripMenuItem
            // 
            this.clearPlotHistoryToolStripMenuItem.Name = "clearPlotHistoryToolStripMenuItem";
            resources.ApplyResources(this.clearPlotHistoryToolStripMenuItem, "clearPlotHistoryToolStripMenuItem");
            this.clearPlotHistoryToolStripMenuItem.Click += new System.EventHandler(this.clearPlotHistoryToolStripMenuItem_Click);
            // 
            // pnlDeltaMarkers
            // 
            resources.ApplyResources(this.pnlDeltaMarkers, "pnlDeltaMarkers");
            this.pnlDeltaMarkers.Controls.Add(this.panel6, 1, 0);
            this.pnlDeltaMarkers.Controls.Add(this.panel7, 2, 0);
            this.pnlDeltaMarkers.Controls.Add(this.panel8, 0, 0);
            this.pnlDeltaMarkers.Name = "pnlDeltaMarkers";
            // 
            // panel6
            // 
            this.panel6.Controls.Add(this.txtUpperDeltaPos);
            this.panel6.Controls.Add(this.pictureBox2);
            this.panel6.Controls.Add(this.txtUpperDeltaValue);
            resources.ApplyResources(this.panel6, "panel6");
            this.panel6.Name = "panel6";
            // 
            // txtUpperDeltaPos
            // 
            resources.ApplyResources(this.txtUpperDeltaPos, "txtUpperDeltaPos");
            this.txtUpperDeltaPos.Name = "txtUpperDeltaPos";
            this.txtUpperDeltaPos.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtUpperDeltaPos_KeyPress);
            // 
            // txtUpperDeltaValue
            // 
            resources.ApplyResources(this.txtUpperDeltaValue, "txtUpperDeltaValue");
            this.txtUpperDeltaValue.BackColor = System.Drawing.Color.LightGray;
            this.txtUpperDeltaValue.Name = "txtUpperDeltaValue";
            this.txtUpperDeltaValue.ReadOnly = true;
            // 
            // panel7
            // 
            this.panel7.Controls.Add(this.pictureBox3);
            this.panel7.Controls.Add(this.txtDeltaDifference);
            resources.ApplyResources(this.panel7, "panel7");
            this.panel7.Name = "panel7";
            // 
            // txtDeltaDifference
            // 
            resources.ApplyResources(this.txtDeltaDifference, "txtDeltaDifference");
            this.txtDeltaDifference.BackColor = System.Drawing.Color.LightGray;
            this.txtDeltaDifference.Name = "txtDeltaDifference";
            this.txtDeltaDifference.ReadOnly = true;
            // 
            // panel8
            // 
            this.panel8.Controls.Add(this.txtLowerDeltaPos);
            this.panel8.Controls.Add(this.pictureBox1);
            this.panel8.Controls.Add(this.txtLowerDeltaValue);
            resources.ApplyResources(this.panel8, "panel8");
            this.panel8.Name = "panel8";
            // 
            // txtLowerDeltaPos
            // 
            resources.ApplyResources(this.txtLowerDeltaPos, "txtLowerDeltaPos");
            this.txtLowerDeltaPos.Name = "txtLowerDeltaPos";
            this.txtLowerDeltaPos.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtLowerDeltaPos_KeyPress);
            // 
            // txtLowerDeltaValue
            // 
            resources.ApplyResources(this.txtLowerDeltaValue, "txtLowerDeltaValue");
            this.txtLowerDeltaValue.BackColor = System.Drawing.Color.LightGray;
            this.txtLowerDeltaValue.Name = "txtLowerDeltaValue";
            this.txtLowerDeltaValue.ReadOnly = true;
            // 
            // ChartDisplayPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.pnlDetailsLayout);
            this.Controls.Add(this.pnlDeltaMarkers);
            this.Controls.Add(this._chart);
            this.Controls.Add(this.pnlControlPanel);
            this.Name = "ChartDisplayPanel";
            this.pnlDetailsLayout.ResumeLayout(false);
            this.pnlDetailsLayout.PerformLayout();
            this.panel4.ResumeLayout(false);
            this.pnlSecondaryValue1.ResumeLayout(false);
            this.pnlSecondaryValue2.ResumeLayout(false);
            this.pnlControlPanel.ResumeLayout(false);
            this.pnlControlPanel.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this._chart)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DeltaUpperCursor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DeltaLowerCursor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this._chartContextMenu.ResumeLayout(false);
            this.pnlDeltaMarkers.ResumeLayout(false);
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.panel7.ResumeLayout(false);
            this.panel7.PerformLayout();
            this.panel8.ResumeLayout(false);
            this.panel8.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel pnlDetailsLayout;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Label lblElapsedTime;
        private System.Windows.Forms.Label lblSecondaryValue2Desc;
        private System.Windows.Forms.Label lblSecondaryValue1Desc;
        private System.Windows.Forms.Panel pnlSecondaryValue1;
        private ValueUnitsLabel lblSecondaryValue1;
        private System.Windows.Forms.Panel pnlSecondaryValue2;
        private ValueUnitsLabel lblSecondaryValue2;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TableLayoutPanel pnlControlPanel;
        private System.Windows.Forms.Button btnStepForward;
        private System.Windows.Forms.Button btnStepBack;
        private System.Windows.Forms.Button btnMoveToStart;
        private System.Windows.Forms.Button btnMoveToEnd;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.CheckBox cbAutoScroll;
        private NationalInstruments.UI.WindowsForms.ScatterGraph _chart;
        private NationalInstruments.UI.ScatterPlot scatterPlot1;
        private NationalInstruments.UI.XAxis _timeAxis;
        private NationalInstruments.UI.YAxis yAxis1;
        private NationalInstruments.UI.XYCursor DeltaUpperCursor;
        private NationalInstruments.UI.XYCursor DeltaLowerCursor;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.PictureBox pictureBox3;
        private System.Windows.Forms.ContextMenuStrip _chartContextMenu;
        private System.Windows.Forms.ToolStripMenuItem showGridToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem showMarkersToolStripMenuItem;
        private System.Windows.Forms.TableLayoutPanel pnlDeltaMarkers;
        private System.Windows.Forms.Panel panel6;
        private System.Windows.Forms.Panel panel7;
        private System.Windows.Forms.Panel panel8;
        private System.Windows.Forms.MaskedTextBox txtLowerDeltaPos;
        private System.Windows.Forms.MaskedTextBox txtUpperDeltaPos;
        private System.Windows.Forms.ToolStripMenuItem showPointsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem bestFitDataToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem setLowerDeltaMarkerToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem setUpperDeltaMarkerToolStripMenuItem;
        private System.Windows.Forms.TextBox txtUpperDeltaValue;
        private System.Windows.Forms.TextBox txtLowerDeltaValue;
        private System.Windows.Forms.TextBox txtDeltaDifference;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem clearPlotHistoryToolStripMenuItem;
    }
}

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using NationalInstruments.UI;
using NationalInstruments.UI.WindowsForms;
using NationalInstruments.Analysis.Math;

using DALVETO.Sensor;
using DALVETO.Sensor.Math;
using DALVETO.Sensor.Session;
using DALVETO.Properties;
using DALVETO.UI.Forms;

namespace DALVETO.UI.CustomControls
{
    /// <summary>
    /// Plots sensor measurement data on a built-in NI chart.
    /// </summary>
    public partial class ChartDisplayPanel : DisplayPanel
    {
        #region MeasurementPlot class
        /// <summary>
        /// Pairs Units, Measurement, Caption, and Plot.
        /// </summary>
        public class MeasurementPlot
        {
            public MeasurementUnits Units;
            public Measurement Measurement;
            public string Caption;
            public ScatterPlot Plot;
            /// <summary>
            /// AppendData subtracts this raw millisecond value from each timestamp; a value of -1
            /// is replaced by the panel's first raw timestamp.
            /// </summary>
            public long FirstTimestamp;
        }
        #endregion

        #region MeasurementPlotTable class
        /// <summary>
        /// Stores plots by their name and units
        /// </summary>
        public class MeasurementPlotTable : Dictionary<string, MeasurementPlot>
        {
            public void Add(MeasurementPlot plotData)
            {
                // The key is the two enum names joined by an underscore, e.g.
                // "ForwardAverage_Watts". Dictionary.Add throws ArgumentException on a duplicate
                // key, so UpdateDetail checks ContainsPlot first.
                this.Add(plotData.Measurement + "_" + plotData.Units, plotData);
            }

            private MeasurementPlot GetPlot(string name)
            {
                if (this.ContainsKey(name))
                {
                    return this[name];
                }
                return null;
            }

            public MeasurementPlot GetPlot(Measurement measurement, MeasurementUnits units)
            {
                // A plot created through the UpdateDetail overload without units is stored under
                // None, so a lookup with the display units falls back to it; e.g.
                // "ForwardAverage_Watts" is missing, so "ForwardAverage_None" is tried.
                MeasurementPlot plot = this.GetPlot(measurement + "_" + units);
                if (plot == null)
                {
                    // Units may not be in case
                    plot = this.GetPlot(measurement + "_" + MeasurementUnits.None);
                }
                return plot;
            }

            public bool ContainsPlot(Measurement measurement, MeasurementUnits units)
            {
                return this.GetPlot(measurement, units) != null;
            }
        }
        #endregion

        #region Constants
        public const int MAX_PLOT_HISTORY_SIZE = 10000;
        public const int MIN_PLOT_HISTORY_SIZE = 10;
        public const int DEFAULT_PLOT_HISTORY_SIZE = 10000;
        public const int PLOT_GAP_MULTIPLIER = 5;
        #endregion

        #region Private data
        /// <summary>
        /// Stores plots by their name and units
        /// </summary>
        private MeasurementPlotTable _plots;
        /// <summary>
        /// Default is 1/60 h, one minute. This is also the distance each step button and autoscroll
        /// step moves the window.
        /// </summary>
        private double _chartWindowSize; // in hours
        private bool _autoScroll;
        /// <summary>
        /// The drag handlers store the lower offset from the window's left edge and the upper
        /// offset from its right edge.
        /// </summary>
        private double _deltaLowerCursorWindowOffset; // in hours
        private double _deltaUpperCursorWindowOffset; // in hours
        private XYCursor _lowerLimitCursor;
        private XYCursor _upperLimitCursor;
        private Point _chartMouseDownLocation;
        private double _latestTimestamp; // in hours
        private long _firstRawTimestamp; // in ms
        /// <summary>
        /// Null until ApplyConfiguration sets it; it is passed to each CustomPlot as GapSize.
        /// </summary>
        private int? _plotGapSize; // in samples
        #endregion

        #region Constructors
        /// <summary>
        /// Creates a new ChartDisplayPanel.
        /// </summary>
        public ChartDisplayPanel()
        {
            this.InitializeComponent();

            this._timeAxis.Caption = ResourceManager.GetString("TimeAxis.Caption");

            // The designer's placeholder y axis and plot are removed; UpdateDetail creates one
            // plot with its own y axis per measurement. The designer's delta cursors still point
            // at the removed plot until ShowPlotOnly or UpdateDeltaInformation reassigns them.
            this._chart.YAxes.Clear();
            this._chart.Plots.Clear();
            this._plots = new MeasurementPlotTable();

            this._chartWindowSize = 1; // 1 minute in hours (60 min/60 = 1/60 hours)
            this._chartWindowSize /= 60;
            // Each delta marker starts a quarter window in from its edge: 1/60 / 4 = 1/240 h,
            // which is 15 s.
            this._deltaLowerCursorWindowOffset = this._chartWindowSize / 4;
            this._deltaUpperCursorWindowOffset = this._chartWindowSize / 4;

            // Create limit cursors
            this.DeltaLowerCursor.AfterMove += new AfterMoveXYCursorEventHandler(this.DeltaLowerCursor_AfterMove);
            this.DeltaUpperCursor.AfterMove += new AfterMoveXYCursorEventHandler(this.DeltaUpperCursor_AfterMove);

            this._lowerLimitCursor = new XYCursor();
            this._lowerLimitCursor.Color = Color.Red;
            // Floating snap lets a limit line sit at any Y value. With only the horizontal
            // crosshair drawn, it shows as a full-width horizontal line.
            this._lowerLimitCursor.SnapMode = CursorSnapMode.Floating;
            this._lowerLimitCursor.VerticalCrosshairMode = CursorCrosshairMode.None;
            this._lowerLimitCursor.HorizontalCrosshairMode = CursorCrosshairMode.FullLength;
            this._chart.Cursors.Add(this._lowerLimitCursor);

            this._upperLimitCursor = new XYCursor();
            this._upperLimitCursor.Color = Color.Red;
            this._upperLimitCursor.SnapMode = CursorSnapMode.Floating;
            this._upperLimitCursor.VerticalCrosshairMode = CursorCrosshairMode.None;
            this._upperLimitCursor.HorizontalCrosshairMode = CursorCrosshairMode.FullLength;
            this._chart.Cursors.Add(this._upperLimitCursor);

            // The first window spans 0 to 1/60 h, one minute of elapsed time.
            this._chart.XAxes[0].Range = new Range(0.0, this._chartWindowSize);

            // Set time axis format
            ((ScaleLabeledDivisions)this._chart.XAxes[0].MajorDivisions).LabelFormat = new ElapsedTimeFormatString();

            this._autoScroll = true;
            this._units = MeasurementUnits.Watts;
            // -1 marks that no data has arrived yet; AppendData sets the raw origin from the first
            // point.
            this._firstRawTimestamp = -1;
            this._latestTimestamp = -1;
            // Left null so that ApplyConfiguration computes the gap size from the session.
            this.PlotGapSize = null;
            this.UpdateChartNavigation();
        }
        #endregion

        #region Public properties
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public int? PlotGapSize
        {
            get { return this._plotGapSize; }
            set { _plotGapSize = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override MeasurementUnits Units
        {
            get
            {
                return base.Units;
            }
            set
            {
                this._units = value;

                // dBm display units pick the dBm format; every other unit picks the watts format.
                FormatString ff = (_units == MeasurementUnits.DecibelMilliWatts ? this._dBmMeterFormat : this._wattsMeterFormat);

                foreach (MeasurementPlot pd in this._plots.Values)
                {
                    YAxis yAxis = pd.Plot.YAxis;
                    // Only y axes using one of the two power formats are switched. Axes that
                    // CreatePlot gave the dB or basic format keep it.
                    if (yAxis.MajorDivisions.LabelFormat == this._wattsMeterFormat || yAxis.MajorDivisions.LabelFormat == this._dBmMeterFormat)
                    {
                        if (yAxis.MajorDivisions.LabelFormat != ff)
                        {
                            yAxis.MajorDivisions.LabelFormat = ff;
                        }
                    }
                }

                // The plot of the new units takes the place of the one on screen.
                if (this.Created)
                {
                    this.ShowPlotOnly(this.CurrentMeasurement);
                }
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override bool ShowDetails
        {
            get
            {
                return this._showDetails;
            }
            set
            {
                // The layout below moves the control panel and chart by a relative amount, so
                // applying the same value twice would shift them twice; returning early keeps the
                // shift balanced.
                if (value == this._showDetails)
                {
                    // Same value... nothing to do
                    return;
                }

                this._showDetails = value;
                this.pnlDetailsLayout.Visible = value;
                this.pnlDeltaMarkers.Visible = (value && this.showMarkersToolStripMenuItem.Checked);

                int detailsHeight = this.pnlDetailsLayout.Height;
                // The markers panel height is counted only while its menu item is checked,
                // matching its visibility above. showMarkersToolStripMenuItem_Click does no
                // resizing while details are hidden, so this is where that height is taken or
                // given back.
                detailsHeight += this.showMarkersToolStripMenuItem.Checked ? this.pnlDeltaMarkers.Height : 0;

                if (this._showDetails)
                {
                    // Make room for the details
                    this.pnlControlPanel.Location =
                        new System.Drawing.Point(0, this.pnlControlPanel.Location.Y - detailsHeight);
                    this._chart.Height -= detailsHeight;
                }
                else
                {
                    // Increase the graph size
                    this.pnlControlPanel.Location =
                        new System.Drawing.Point(0, this.pnlControlPanel.Location.Y + detailsHeight);
                    this._chart.Height += detailsHeight;
                }
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool SecondaryDetailsVisible
        {
            get
            {
                // A WinForms Visible getter returns false while any parent is hidden, so this
                // reflects pnlSecondaryValue1 as set below. It is also false before the control is
                // shown.
                return this.lblSecondaryValue1.Visible;
            }
            set
            {
                this.pnlSecondaryValue1.Visible = value;
                this.lblSecondaryValue1Desc.Visible = value;
                this.pnlSecondaryValue2.Visible = value;
                this.lblSecondaryValue2Desc.Visible = value;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool AutoScale
        {
            get
            {
                return this._autoScale;
            }
            set
            {
                this._autoScale = value;
                // All plots share _timeAxis, so this also switches the time axis mode, which is
                // why navigation is refreshed afterwards.
                AxisMode mode = (this._autoScale ? AxisMode.AutoScaleLoose : AxisMode.Fixed);

                // Update both x and y axes of all plots
                foreach (ScatterPlot plot in this._chart.Plots)
                {
                    plot.YAxis.Mode = mode;
                    plot.XAxis.Mode = mode;
                }

                this.UpdateChartNavigation();
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool AutoScroll
        {
            get
            {
                return this._autoScroll;
            }
            set
            {
                this._autoScroll = value;
                this.cbAutoScroll.Checked = this._autoScroll;
                this.UpdateChartNavigation();
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Measurement MatchMeasurement
        {
            get
            {
                return base.MatchMeasurement;
            }
            set
            {
                this._matchMeasurement = value;

                // Entry 0 feeds the first secondary value and entry 1 the second. Match in entry 1
                // means the second value shows the match measurement.
                Enum[] detailMeasurements = DisplayPanel._detailViewTable[this._primaryMeasurement];
                if (this._primaryMeasurement == Measurement.Match)
                {
                    this._chart.Caption = EnumUtils.GetLongDescription(this._matchMeasurement);

                    // ShowPlotOnly casts ParentForm to frmPowerSensor to read its session
                    // configuration, so it runs only once the control has been created.
                    if (this.Created)
                    {
                        this.ShowPlotOnly(this._matchMeasurement);
                    }
                }
                else if (detailMeasurements[1].Equals(Measurement.Match))
                {
                    this.lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(this._matchMeasurement);
                    this._detailControls[this._matchMeasurement] = this.lblSecondaryValue2;
                }
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override Measurement PrimaryMeasurement
        {
            get
            {
                return base.PrimaryMeasurement;
            }
            set
            {
                this._primaryMeasurement = value;
                Enum[] detailMeasurements = DisplayPanel._detailViewTable[this._primaryMeasurement];

                if (this._primaryMeasurement == Measurement.Match)
                {
                    // Assigned through the property so that its setter sets the caption and shows
                    // the matching plot.
                    this.MatchMeasurement = this._matchMeasurement; // Be sure to call our setter
                    this.lblSecondaryValue1Desc.Text = EnumUtils.GetLongDescription(detailMeasurements[0]);
                    this.lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(detailMeasurements[1]);
                    this._detailControls[detailMeasurements[0]] = this.lblSecondaryValue1;
                    this._detailControls[detailMeasurements[1]] = this.lblSecondaryValue2;
                }
                else
                {
                    this._chart.Caption = EnumUtils.GetLongDescription(this._primaryMeasurement);
                    this.lblSecondaryValue1Desc.Text = EnumUtils.GetLongDescription(detailMeasurements[0]);
                    this._detailControls[detailMeasurements[0]] = this.lblSecondaryValue1;

                    if (detailMeasurements[1].Equals(Measurement.Match))
                    {
                        this.MatchMeasurement = this._matchMeasurement; // Be sure to call our setter
                    }
                    else
                    {
                        this.lblSecondaryValue2Desc.Text = EnumUtils.GetLongDescription(detailMeasurements[1]);
                        this._detailControls[detailMeasurements[1]] = this.lblSecondaryValue2;
                    }

                    if (this.Created)
                    {
                        this.ShowPlotOnly(this._primaryMeasurement);
                    }
                }

                // A None entry hides that secondary value panel.
                this.pnlSecondaryValue1.Visible = !detailMeasurements[0].Equals(Measurement.None);
                this.pnlSecondaryValue2.Visible = !detailMeasurements[1].Equals(Measurement.None);
            }
        }
        #endregion

        #region Private Event Handlers

        private void clearPlotHistoryToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DialogResult result = MessageBox.Show(this.ParentForm, ResourceManager.GetString("ConfirmClearPlotHistory.Text"),
                ResourceManager.GetString("ConfirmClearPlotHistory.Caption"), MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            if (result == DialogResult.Yes)
            {
                foreach (ScatterPlot plot in this._chart.Plots)
                {
                    // Only point data is cleared. The panel's first and latest timestamps are
                    // kept, so new points continue on the same time axis.
                    plot.ClearData();
                }
            }
        }

        private void setLowerDeltaMarkerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Display the lower marker at the position where they right-clicked
            MeasurementPlot plotData = this._plots.GetPlot(this.CurrentMeasurement, this._units);
            if (plotData == null)
            {
                return;
            }
            // Converts the right-click pixel to hours on the time axis. E.g. with a range of 0 to
            // 1/60 h, plot bounds Left 50 and Width 400, a click at X 250 gives 0.01667 * 200 /
            // 400 = 0.00833 h, which is 30 s.
            double xPosition = (this._timeAxis.Range.Interval * (this._chartMouseDownLocation.X - plotData.Plot.GetBounds().Left)
                / plotData.Plot.GetBounds().Width) + this._timeAxis.Range.Minimum;

            this.UpdateLowerDeltaPosition(xPosition);
        }

        private void setUpperDeltaMarkerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Display the upper marker at the position where they right-clicked
            MeasurementPlot plotData = this._plots.GetPlot(this.CurrentMeasurement, this._units);
            if (plotData == null)
            {
                return;
            }
            // Same conversion as for the lower marker; _chartMouseDownLocation holds the
            // right-click that opened the menu.
            double xPosition = (this._timeAxis.Range.Interval * (this._chartMouseDownLocation.X - plotData.Plot.GetBounds().Left)
                / plotData.Plot.GetBounds().Width) + this._timeAxis.Range.Minimum;

            this.UpdateUpperDeltaPosition(xPosition);
        }

        private void bestFitDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.FitData();
        }

        private void txtUpperDeltaPos_KeyPress(object sender, KeyPressEventArgs e)
        {
            // '\r' is the Enter key. A negative result from the parser marks text it could not
            // read, and the key is then passed on unhandled.
            if (e.KeyChar == '\r')
            {
                // Get the hours representation of the xPos as indicated in the maskedTextBox
                double hours = ElapsedTimeFormatString.ElapseTimeStringToHours(this.txtUpperDeltaPos.Text);
                // On error, do nothing, return
                if (hours >= 0)
                {
                    this.UpdateUpperDeltaPosition(hours);
                    e.Handled = true; // Suppress the key press
                }
            }
        }

        private void txtLowerDeltaPos_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Same rule as the upper box: only Enter commits, and a negative parse result leaves
            // the marker where it is.
            if (e.KeyChar == '\r')
            {
                // Get the hours representation of the xPos as indicated in the maskedTextBox
                double hours = ElapsedTimeFormatString.ElapseTimeStringToHours(this.txtLowerDeltaPos.Text);
                // On error, do nothing, return
                if (hours >= 0)
                {
                    this.UpdateLowerDeltaPosition(hours);
                    e.Handled = true; // Suppress the key press
                }
            }
        }


        /// <summary>
        /// Handles when the lower cursor is moved on the chart
        /// </summary>
        private void DeltaLowerCursor_AfterMove(object sender, AfterMoveXYCursorEventArgs e)
        {
            // Only mouse drags are handled. Moves made in code return without touching the offset
            // or the text.
            if (e.Action == NationalInstruments.UI.Action.Mouse)
            {
                // Record the new offset
                this._deltaLowerCursorWindowOffset = e.XPosition - this._timeAxis.Range.Minimum;

                // update the display of the target position
                this.txtLowerDeltaPos.Text = ElapsedTimeFormatString.HoursToElapsedTimeString(this.DeltaLowerCursor.XPosition);

                // Update the display of the text boxes
                this.UpdateDeltaInformation();
            }
        }

        /// <summary>
        /// Handles when the upper cursor is moved on the chart
        /// </summary>
        private void DeltaUpperCursor_AfterMove(object sender, AfterMoveXYCursorEventArgs e)
        {
            // The upper offset is the distance back from the window's right edge, while the lower
            // one is measured from the left edge. E.g. a maximum of 0.05 h with the cursor at
            // 0.045 h gives 0.005 h.
            if (e.Action == NationalInstruments.UI.Action.Mouse)
            {
                // Record the new offset
                this._deltaUpperCursorWindowOffset = this._timeAxis.Range.Maximum - e.XPosition;

                // update the display of the target position
                this.txtUpperDeltaPos.Text = ElapsedTimeFormatString.HoursToElapsedTimeString(this.DeltaUpperCursor.XPosition);

                // Update the display of the text boxes
                this.UpdateDeltaInformation();
            }
        }

        /// <summary>
        /// Handles when the "jump to start" button is clicked.
        /// </summary>
        private void btnMoveToStart_Click(object sender, EventArgs e)
        {
            // The x window should start at t = 0;
            this.SetTimeAxisRange(0.0, this._chartWindowSize);
        }

        /// <summary>
        /// Handles when the "jump to end" button is clicked.
        /// </summary>
        private void btnMoveToEnd_Click(object sender, EventArgs e)
        {
            // The x window should end at the latest value
            this.SetTimeAxisRange(this._latestTimestamp - this._chartWindowSize / 2.0, this._latestTimestamp + this._chartWindowSize / 2.0);
        }

        /// <summary>
        /// Handles when the "step back" button is clicked.
        /// </summary>
        private void btnStepBack_Click(object sender, EventArgs e)
        {
            double begin = this._timeAxis.Range.Minimum;
            double end = this._timeAxis.Range.Maximum;

            // Stepping back is clamped at zero and resets to one full window from 0. E.g. a window
            // of 0.01 to 0.0267 h with size 0.0167 becomes 0 to 0.0167 instead of going negative.
            if (begin - this._chartWindowSize < 0.0)
            {
                begin = 0.0;
                end = this._chartWindowSize;
            }
            else
            {
                begin -= this._chartWindowSize;
                end -= this._chartWindowSize;
            }
            this.SetTimeAxisRange(begin, end);
        }

        /// <summary>
        /// Handles when the step forward button is clicked.
        /// </summary>
        private void btnStepForward_Click(object sender, EventArgs e)
        {
            double begin = this._timeAxis.Range.Minimum;
            double end = this._timeAxis.Range.Maximum;

            // There is no clamp on the right, so stepping forward can move past the latest data.
            begin += this._chartWindowSize;
            end += this._chartWindowSize;

            this.SetTimeAxisRange(begin, end);
        }

        private void cbAutoScroll_CheckedChanged(object sender, EventArgs e)
        {
            // The AutoScroll setter changes Checked, which raises this handler when the state
            // differs, so both paths end in UpdateChartNavigation.
            this._autoScroll = cbAutoScroll.Checked;
            this.UpdateChartNavigation();
        }

        private void _chart_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                // Display an edit axis dialog
                Axis axis = null;
                // The y axis is checked first. Y axes are edited as real numbers and the time axis
                // as elapsed time.
                YAxis yAxis = this._chart.GetYAxisAt(e.Location.X, e.Location.Y);

                axis = yAxis;
                if (yAxis != null)
                {
                    // mouse over y-axis
                    dlgEditAxis dlg = new dlgEditAxis(ref axis, dlgEditAxis.InputFormat.Real);
                    dlg.ShowDialog(this);
                }
                else
                {
                    XAxis xAxis = this._chart.GetXAxisAt(e.Location.X, e.Location.Y);
                    axis = xAxis;
                    if (xAxis != null)
                    {
                        // mouse over x-axis
                        dlgEditAxis dlg = new dlgEditAxis(ref axis, dlgEditAxis.InputFormat.ElapsedTime);
                        if (dlg.ShowDialog(this) == DialogResult.OK)
                        {
                            // Only a Fixed time axis takes the edited span as the new window size,
                            // which the step buttons and autoscroll then move by.
                            if (axis.Mode == AxisMode.Fixed)
                            {
                                this._chartWindowSize = ((Scale)axis).Range.Maximum - ((Scale)axis).Range.Minimum;
                            }
                            this.UpdateChartNavigation();
                        }
                    }
                }
            }
        }

        private void _chart_PlotAreaMouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                // Saved for the set-marker menu items, which turn this pixel into a time.
                this._chartMouseDownLocation = e.Location;
                this._chartContextMenu.Show(this._chart, e.Location);
            }
        }

        private void showGridToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // To be safe, hide all grids
            foreach (ScatterPlot plot in this._chart.Plots)
            {
                plot.XAxis.MinorDivisions.GridVisible = false;
                plot.XAxis.MajorDivisions.GridVisible = false;
                plot.YAxis.MinorDivisions.GridVisible = false;
                plot.YAxis.MajorDivisions.GridVisible = false;
            }

            // Turn on grid visibility only for the plot currently being displayed
            MeasurementPlot plotData = this._plots.GetPlot(this.CurrentMeasurement, this._units);
            if (plotData != null)
            {
                // The x axis is the shared time axis, so its grid follows the check for every
                // plot.
                plotData.Plot.XAxis.MinorDivisions.GridVisible = this.showGridToolStripMenuItem.Checked;
                plotData.Plot.XAxis.MajorDivisions.GridVisible = this.showGridToolStripMenuItem.Checked;
                plotData.Plot.YAxis.MinorDivisions.GridVisible = this.showGridToolStripMenuItem.Checked;
                plotData.Plot.YAxis.MajorDivisions.GridVisible = this.showGridToolStripMenuItem.Checked;
            }
        }

        private void showMarkersToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // CheckOnClick has already flipped the item, so while details are hidden only the
            // check state changes. ShowDetails reads it later and sizes the chart for the markers
            // panel then.
            if (!this._showDetails)
            {
                // When the details area is hidden the delta panel is hidden too
                // Do not update the details display until they are visible
                return;
            }

            this.DeltaLowerCursor.Visible = this.showMarkersToolStripMenuItem.Checked;
            this.DeltaUpperCursor.Visible = this.showMarkersToolStripMenuItem.Checked;
            this.pnlDeltaMarkers.Visible = this.showMarkersToolStripMenuItem.Checked;

            int panelsHeight = this.pnlDeltaMarkers.Height;
            if (this.showMarkersToolStripMenuItem.Checked)
            {
                // Make room for the details
                this.pnlControlPanel.Location = new System.Drawing.Point(0, this.pnlControlPanel.Location.Y - panelsHeight);
                this._chart.Height -= panelsHeight;
            }
            else
            {
                // Increase the graph size
                this.pnlControlPanel.Location = new System.Drawing.Point(0, this.pnlControlPanel.Location.Y + panelsHeight);
                this._chart.Height += panelsHeight;
            }
        }

        private void showPointsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            foreach (ScatterPlot plot in this._chart.Plots)
            {
                // Applied to every plot, hidden ones included, so switching measurement keeps the
                // point style.
                if (this.showPointsToolStripMenuItem.Checked)
                {
                    plot.PointStyle = PointStyle.EmptyCircle;
                }
                else
                {
                    plot.PointStyle = PointStyle.None;
                }
            }
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Updates the state of the navigation controls
        /// </summary>
        private void UpdateChartNavigation()
        {
            // Navigation only applies to a Fixed time axis. In autoscale mode the axis picks its
            // own range, so autoscroll and the step buttons are disabled.
            this.cbAutoScroll.Enabled = this._timeAxis.Mode == AxisMode.Fixed;

            // Manual stepping is also disabled while autoscroll is on, since AppendData moves the
            // window as points arrive.
            bool enabled = this._timeAxis.Mode == AxisMode.Fixed && !this._autoScroll;

            this.btnMoveToStart.Enabled = enabled;
            this.btnStepBack.Enabled = enabled;
            this.btnStepForward.Enabled = enabled;
            this.btnMoveToEnd.Enabled = enabled;

            // Enabled buttons are light gray and disabled ones white.
            this.btnMoveToStart.BackColor = (this.btnMoveToStart.Enabled ? Color.LightGray : Color.White);
            this.btnStepBack.BackColor = (this.btnStepBack.Enabled ? Color.LightGray : Color.White);
            this.btnStepForward.BackColor = (this.btnStepForward.Enabled ? Color.LightGray : Color.White);
            this.btnMoveToEnd.BackColor = (this.btnMoveToEnd.Enabled ? Color.LightGray : Color.White);
        }

        public void FitData()
        {
            // This method changes the axis of the chart to fit all the data from the
            // measurement currently being displayed.
            MeasurementPlot plotData = this._plots.GetPlot(this.CurrentMeasurement, this._units);
            // Any exception, including a null plotData when no plot matches the current
            // measurement, is swallowed and the axes stay as they were.
            try
            {
                // Xaxis
                double[] xData = plotData.Plot.GetXData();
                double min = ArrayOperation.GetMin(xData);
                double max = ArrayOperation.GetMax(xData);
                Range XR = new Range(min, max);

                // Yaxis
                double[] yData = plotData.Plot.GetYData();
                min = ArrayOperation.GetMin(yData);
                max = ArrayOperation.GetMax(yData);
                Range YR = new Range(min, max);

                // The X range is set on the shared time axis, so all plots follow it.
                plotData.Plot.XAxis.Range = XR;
                plotData.Plot.YAxis.Range = YR;
            }
            catch { }
        }

        /// <summary>
        /// Updates the delta marker information
        /// </summary>
        private void UpdateDeltaInformation()
        {
            // Find the positions of the markers.  Nearest neighbor interpolation.
            MeasurementPlot plotData = this._plots.GetPlot(this.CurrentMeasurement, this._units);
            if (plotData == null)
            {
                return;
            }

            ScatterPlot plot = plotData.Plot;
            // Set the plot the cursors are applied to (in case the displayed plot changed).
            // This could be done on the referenced plot events only if it could always be assumed
            // that the x-axis and y-axis will always have the same ranges in all plots.
            this.DeltaLowerCursor.Plot = plot;
            this.DeltaUpperCursor.Plot = plot;

            double[] xdata = plot.GetXData();

            double lowerYPosition = 0.0;
            double upperYPosition = 0.0;

            ValueUnitsPair lowerValueUnits = null;
            ValueUnitsPair upperValueUnits = null;
            ValueUnitsPair deltaValueUnits = null;

            // The lower marker takes the first sample at or after its X, and the upper marker the
            // first sample strictly after its X. E.g. with samples at 0.1, 0.2 and 0.3 h and both
            // markers at 0.2, they read the 0.2 sample and the 0.3 sample. This assumes X values
            // ascend in the order the points were appended. If no sample qualifies, the value
            // stays 0.0 and the cursor's Y is left unchanged.
            for (int i = 0; i < xdata.Length; i++)
            {
                if (xdata[i] >= this.DeltaLowerCursor.XPosition)
                {
                    lowerYPosition = plot.GetYData()[i];
                    this.DeltaLowerCursor.YPosition = lowerYPosition;

                    break;
                }
            }
            for (int i = 0; i < xdata.Length; i++)
            {
                if (xdata[i] > this.DeltaUpperCursor.XPosition)
                {
                    upperYPosition = plot.GetYData()[i];
                    this.DeltaUpperCursor.YPosition = upperYPosition;

                    break;
                }
            }

            // The delta uses the absolute difference, so the order of the markers does not change
            // the value shown.
            if (plotData.Units == MeasurementUnits.Watts)
            {
                lowerValueUnits = PowerSensorCalculator.ScaleWatts(lowerYPosition);
                upperValueUnits = PowerSensorCalculator.ScaleWatts(upperYPosition);
                deltaValueUnits = PowerSensorCalculator.ScaleWatts(System.Math.Abs(upperYPosition - lowerYPosition));
            }
            else
            {
                lowerValueUnits = PowerSensorCalculator.CreateVUP(lowerYPosition, plotData.Units);
                upperValueUnits = PowerSensorCalculator.CreateVUP(upperYPosition, plotData.Units);
                deltaValueUnits = PowerSensorCalculator.CreateVUP(System.Math.Abs(upperYPosition - lowerYPosition), plotData.Units);
            }
            txtLowerDeltaValue.Text = lowerValueUnits.ToString();
            txtUpperDeltaValue.Text = upperValueUnits.ToString();
            txtDeltaDifference.Text = string.Format("{0} ({1})",
                deltaValueUnits.ToString(), ElapsedTimeFormatString.HoursToElapsedTimeString(
                System.Math.Abs(this.DeltaUpperCursor.XPosition - this.DeltaLowerCursor.XPosition)));
        }

        /// <summary>
        /// Changes the managed window that "steps" as you navigate the chart
        /// </summary>
        /// <param name="min">The lower value of the range</param>
        /// <param name="max">The higher value of the range</param>
        private void SetTimeAxisRange(double min, double max)
        {
            // A range whose min is not below max is ignored, and the axis keeps its old range.
            if (min < max)
            {
                //  safety check.  Presumeably this check will be done before the method is called anyway
                this._timeAxis.Range = new Range(min, max);
            }
        }


        private void ShowPlotOnly(Measurement detail)
        {
            // With no plot for this measurement, even after the None fallback, the currently shown
            // plot stays as it is.
            if (!this._plots.ContainsPlot(detail, this._units))
            {
                return;
            }

            foreach (MeasurementPlot plotData in this._plots.Values)
            {
                // Every plot and y axis is hidden so that only one measurement is drawn at a time.
                plotData.Plot.Visible = false;
                plotData.Plot.YAxis.Visible = false;
            }

            MeasurementPlot plotData2 = this._plots.GetPlot(detail, this._units);
            {
                this._chart.Caption = plotData2.Caption;
                plotData2.Plot.Visible = true;
                plotData2.Plot.YAxis.Visible = true;

                // (Re)associate the cursor to the plot
                this.DeltaLowerCursor.Plot = plotData2.Plot;
                this.DeltaUpperCursor.Plot = plotData2.Plot;

                this.UpdateDeltaInformation();


                // ---- Clear the cursors
                this._lowerLimitCursor.Plot = null;
                this._upperLimitCursor.Plot = null;

                // ---- get some defaults
                // Use the 'Settings' from the main window
                {
                    // The parent form must be a frmPowerSensor; any other form type throws
                    // InvalidCastException here.
                    SessionConfiguration config = ((frmPowerSensor)this.ParentForm).SessionConfiguration;
                    // The limit cursors were detached just above; these two calls reattach each
                    // one to this plot or hide it.
                    this.UpdateLimit(config.GetSensorLimit(detail, SensorLimit.SensorLimitType.Lower));
                    this.UpdateLimit(config.GetSensorLimit(detail, SensorLimit.SensorLimitType.Upper));
                }
            }

        }

        /// <summary>
        /// Updates the plot and asociated controls
        /// </summary>
        private void AppendData(Measurement detail, MeasurementUnits units, ValueUnitsPair vup)
        {
            // Negative timestamps are dropped before any state changes.
            if (vup.Timestamp < 0)
            {
                return;
            }

            // This is not null here, because UpdateDetail creates the plot before calling, and the
            // lookup uses the same None fallback.
            MeasurementPlot plotData = this._plots.GetPlot(detail, units);
            double xpos = 0.0; // in hours
            double ypos = vup.Value;

            // The first non-negative timestamp the panel sees becomes the origin handed to any
            // plot whose FirstTimestamp is -1.
            if (_firstRawTimestamp == -1)
            {
                _firstRawTimestamp = vup.Timestamp;
            }

            // xpos is the timestamp in hours, minutes, and seconds since the first time stamp the ChartDisplayPanel recorded
            if (plotData.FirstTimestamp == -1)
            {
                plotData.FirstTimestamp = this._firstRawTimestamp;
            }
            // Example: a raw origin of 1,000,000 ms and a timestamp of 1,090,000 ms give 90,000
            // ms, then 90 s, then 1.5 min, then 0.025 h.
            xpos = vup.Timestamp - plotData.FirstTimestamp;
            xpos /= 1000; // convert to seconds
            xpos /= 60;   // convert to minutes
            xpos /= 60;   // convert to hours

            // NaN and infinite readings are not plotted, but the latest time, the elapsed label
            // and the deltas below still advance.
            if (!double.IsNaN(ypos) && !double.IsInfinity(ypos))
            {
                plotData.Plot.PlotXYAppend(xpos, ypos);
            }

            // Set even when the value was skipped; btnMoveToEnd centres the window on this time.
            this._latestTimestamp = xpos;    // record the last point on the time axis for choosing an axis range

            // keep the timestamp label up to date
            lblElapsedTime.Text = ElapsedTimeFormatString.HoursToElapsedTimeString(xpos);
            // Deltas are refreshed on every point. The autoscroll below takes one window step per
            // point, so a point more than a window past the right edge leaves the window behind
            // until later points arrive.
            this.UpdateDeltaInformation();

            // Autoscroll if enabled
            if (this._timeAxis.Mode == AxisMode.Fixed && this._autoScroll && xpos > this._timeAxis.Range.Maximum)
            {
                // Autoscroll behaves the same as pressing "step forward"
                // if we are beyond the right edge
                this.btnStepForward_Click(null, EventArgs.Empty);
            }
        }

        private void CreatePlot(Measurement measurement, MeasurementUnits units, Color plotColor)
        {
            // Create axis for this plot
            YAxis yAxis = new YAxis();
            yAxis.AutoSpacing = true;
            // Hidden until ShowPlotOnly selects this measurement.
            yAxis.Visible = false; // by default plot is off
            yAxis.InteractionMode = ScaleInteractionMode.EditRange;
            yAxis.Caption = EnumUtils.GetLongDescription(measurement);
            yAxis.Mode = AxisMode.Fixed;
            // For Chinese, the vertical axis caption is drawn top to bottom.
            if (Settings.Default.LanguageCode.Equals("zh-CN"))  // Chinese aligned
            {
                yAxis.LeftCaptionOrientation = VerticalCaptionOrientation.TopToBottom;
            }

            switch (measurement)
            {
                case Measurement.ForwardAverage:
                case Measurement.ReflectedAverage:
                case Measurement.PositivePeak:
                case Measurement.NegativePeak:
                case Measurement.Peak:
                case Measurement.PeakAverage:
                case Measurement.Burst:
                    // Power readings get the watts format, which the Units setter swaps for the
                    // dBm format.
                    yAxis.MajorDivisions.LabelFormat = this._wattsMeterFormat;
                    break;
                case Measurement.Crest:
                case Measurement.ReturnLoss:
                    yAxis.MajorDivisions.LabelFormat = this._dBMeterFormat;
                    break;
                default:
                    yAxis.MajorDivisions.LabelFormat = this._basicMeterFormat;
                    break;
            }

            // Create plot for this axis
            CustomPlot plot = new CustomPlot(this._timeAxis, yAxis);
            // The plot was built on _timeAxis, which every plot shares, so scrolling, stepping and
            // FitData on X move all plots together.
            plot.LineColor = plotColor;
            plot.PointColor = plotColor;
            plot.PointSize = new Size(6, 6);
            // History depth comes from the application settings, not from the constants above.
            plot.HistoryCapacity = Settings.Default.ChartPlotHistorySize;
            plot.Visible = false; // by default plot is off
            // This may still be null here; ApplyConfiguration later pushes the computed gap size
            // to every existing plot.
            plot.GapSize = this.PlotGapSize;

            MeasurementPlot plotData = new MeasurementPlot();
            {
                plotData.Measurement = measurement;
                plotData.Units = units;
                plotData.FirstTimestamp = -1;
                plotData.Plot = plot;
                plotData.Caption = yAxis.Caption;
            }

            // Associate plot with chart
            this._plots.Add(plotData);
            this._chart.YAxes.Add(yAxis);
            this._chart.Plots.Add(plot);
        }

        /// <summary>
        /// Checks the given value against axis mode
        /// Updates the value of the lower delta marker.  Will not go out of range of the graph.
        /// </summary>
        /// <param name="xPosition">the position of the delta marker</param>
        private void UpdateLowerDeltaPosition(double xPosition)
        {
            // Immediately update the position of the marker.  It is important that this
			// is upded first; the event will override these values if they are not in
			// the right order.  Refactoring could find a solution around this.
			this.DeltaLowerCursor.XPosition = xPosition;
			// Recalculating the offset here is important because the window may move; if we
			// keep the static offset, the marker will appear to move relative to the window.
            // Thought about replacing the underlying mechanism?  Careful.  (See DeltaUpperCursor_AfterMove)
            this._deltaLowerCursorWindowOffset = this._timeAxis.Range.Minimum + this.DeltaLowerCursor.XPosition;

            // update the display of the target position
            this.txtLowerDeltaPos.Text = ElapsedTimeFormatString.HoursToElapsedTimeString(this.DeltaLowerCursor.XPosition);

            // Update the display of the text boxes
            this.UpdateDeltaInformation();
        }

        /// <summary>
        /// Checks the given value against axis mode
        /// Updates the value of the Uppper delta marker.  Will not go out of range of the graph.
        /// </summary>
        /// <param name="xPosition">the position of the delta marker</param>
        private void UpdateUpperDeltaPosition(double xPosition)
        {
            // Immediately update the position of the marker.  It is important that this
			// is upded first; the event will override these values if they are not in
			// the right order.  Refactoring could find a solution around this.
			this.DeltaUpperCursor.XPosition = xPosition;
			// Recalculating the offset here is important because the window may move; if we
			// keep the static offset, the marker will appear to move relative to the window.
            this._deltaUpperCursorWindowOffset = this._timeAxis.Range.Maximum - this.DeltaUpperCursor.XPosition;

            // update the display of the target position
            this.txtUpperDeltaPos.Text = ElapsedTimeFormatString.HoursToElapsedTimeString(this.DeltaUpperCursor.XPosition);

            // Update the display of the text boxes
            this.UpdateDeltaInformation();
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Allows the control to recalculate values dependent on session properties.
        /// </summary>
        /// <param name="config">The session configuration</param>
        public override void ApplyConfiguration(SessionConfiguration config)
        {
            // int.Parse throws FormatException when the logging interval property is not an
            // integer.
            int samplingIntervalProperty = int.Parse(config.GetPropertyValue(SessionPropertyName.LoggingSamplingInterval));
            // E.g. an interval of 2 gives a gap size of 10. Once PlotGapSize holds a value,
            // including one set from outside, later configurations leave it unchanged.
            int gap = samplingIntervalProperty * PLOT_GAP_MULTIPLIER;

            // Do not recalculate if already calculated
            if (!_plotGapSize.HasValue)
            {
                // Save the result
                this.PlotGapSize = gap;

                // Apply it to the existing plots
                foreach (ScatterPlot plot in this._chart.Plots)
                {
                    ((CustomPlot)plot).GapSize = this._plotGapSize;
                }
            }
        }

        public override void UpdateDetail(Measurement measurement, MeasurementUnits units, ValueUnitsPair vup)
        {
            ValueUnitsLabel label = (ValueUnitsLabel)this._detailControls[measurement];
            if (label != null)
            {
                // Only update if units for the destination label control match.
                // Units.None avoids checking. 
                if (units == MeasurementUnits.None || units == this._units)
                {
                    // Also reached for None units, so updates from the unit-less overload always
                    // set the label.
                    // The label shows the reading against the relative reference; the plot keeps
                    // the units of its axis.
                    label.ValueUnitsPair = this.RelativeToReference(measurement, vup);
                }
            }

            // Create plot data if needed
            if (!this._plots.ContainsPlot(measurement, units))
            {
                // ContainsPlot also matches a plot stored under None, so a measurement first seen
                // without units keeps that single plot.
                this.CreatePlot(measurement, units, Color.Blue);
                // Plots start hidden; the one of the measurement on screen is shown at once.
                if (measurement == this.CurrentMeasurement && this.Created)
                {
                    this.ShowPlotOnly(measurement);
                }
            }

            // A null pair only makes sure the plot exists; nothing is appended.
            if (vup != null)
            {
                // Update plot, elapsed time, and deltas if not logging status update
                AppendData(measurement, units, vup);
            }
        }

        /// <summary>
        /// Don't use this method, use the IView interface instead which allows you to specify units.
        /// Unfortunately, some code still uses this method.  The units default to the current units.
        /// </summary>
        public override void UpdateDetail(Measurement measurement, ValueUnitsPair vup)
        {
            // None reaches both the label check in the other overload and the None fallback of the
            // plot lookup.
            this.UpdateDetail(measurement, MeasurementUnits.None, vup);
        }

        public override void SetMeterScale(double min, double max)
        {
            base.SetMeterScale(min, max);

            // Update (if manual scale and not autoscale)
            MeasurementPlot plotData = this._plots.GetPlot(this.CurrentMeasurement, this._units);
            // Only a Fixed y axis takes the manual scale, and a range whose min is not below max
            // is ignored.
            if (plotData != null && plotData.Plot.YAxis.Mode == AxisMode.Fixed)
            {
                if (min < max)
                {
                    plotData.Plot.YAxis.Range = new Range(min, max);
                }
            }

        }

        public override void UpdateLimit(SensorLimit limit)
        {
            base.UpdateLimit(limit);
            // base.UpdateLimit runs even for a null limit; nothing here changes in that case.
            if (limit == null) return;

            MeasurementPlot measurementPlot = null;
            {
                // A limit for a measurement that is not on screen hides the cursor of its type and
                // leaves that cursor's position alone.
                if (limit.Measurement == this.CurrentMeasurement && this._plots.ContainsPlot(this.CurrentMeasurement, this._units))
                {
                    measurementPlot = this._plots.GetPlot(this.CurrentMeasurement, this._units);
                }
                else
                {
                    switch (limit.LimitType)
                    {
                        case SensorLimit.SensorLimitType.Lower:
                            this._lowerLimitCursor.Visible = false;
                            break;
                        case SensorLimit.SensorLimitType.Upper:
                            this._upperLimitCursor.Visible = false;
                            break;
                    }

                    // We can't show the plot, return.
                    return;
                }
            }

            XYCursor c = null;

            // Convert value from inbound units to display units
            // e.g. from "dBm" to "watts"
            double value = PowerSensorCalculator.Coerce(limit.Value, limit.Units, this._units);

            try
            {
                switch (limit.LimitType)
                {
                    case SensorLimit.SensorLimitType.Lower:
                        c = this._lowerLimitCursor;
                        break;
                    case SensorLimit.SensorLimitType.Upper:
                        c = this._upperLimitCursor;
                        break;
                }

                c.YPosition = value;
                c.Plot = measurementPlot.Plot;
                c.Visible = limit.Enabled;
            }
            catch
            {
                // Any exception while placing the cursor leaves it hidden.
                c.Visible = false;
            }

        }

        #endregion
    }
}

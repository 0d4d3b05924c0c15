// STAND-IN for the measurement UI controls library (namespace NationalInstruments.UI): the scatter
// plot with its data history and the XY cursor, as the program calls them. The graph that draws
// them is WindowsForms.ScatterGraph.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;

namespace NationalInstruments.UI
{
    public class BeforeDrawXYPlotEventArgs : EventArgs
    {
        internal BeforeDrawXYPlotEventArgs(Graphics graphics, ScatterPlot plot, Rectangle bounds)
        {
            Graphics = graphics;
            Plot = plot;
            Bounds = bounds;
        }

        public Graphics Graphics { get; private set; }
        public ScatterPlot Plot { get; private set; }
        public Rectangle Bounds { get; private set; }
        /// <summary>Set to stop the plot's own drawing.</summary>
        public bool Cancel { get; set; }
    }

    /// <summary>XY data drawn as lines (and points) on an x and a y axis. Appended data is kept up to
    /// HistoryCapacity points; older points are dropped first.</summary>
    public class ScatterPlot : GraphElement
    {
        private readonly List<double> _x = new List<double>(), _y = new List<double>();
        private XAxis _xAxis;
        private YAxis _yAxis;
        private bool _visible = true;
        private PointStyle _pointStyle = PointStyle.None;
        private Size _pointSize = new Size(5, 5);
        private Color _lineColor = Color.Red, _pointColor = Color.Red;
        private int _historyCapacity = 1000;

        public ScatterPlot() { }
        public ScatterPlot(XAxis xAxis, YAxis yAxis) { _xAxis = xAxis; _yAxis = yAxis; }

        public XAxis XAxis { get { return _xAxis; } set { _xAxis = value; Redraw(); } }
        public YAxis YAxis { get { return _yAxis; } set { _yAxis = value; Redraw(); } }
        public bool Visible { get { return _visible; } set { _visible = value; Redraw(); } }
        public PointStyle PointStyle { get { return _pointStyle; } set { _pointStyle = value; Redraw(); } }
        public Size PointSize { get { return _pointSize; } set { _pointSize = value; Redraw(); } }
        public Color LineColor { get { return _lineColor; } set { _lineColor = value; Redraw(); } }
        public Color PointColor { get { return _pointColor; } set { _pointColor = value; Redraw(); } }

        public int HistoryCapacity
        {
            get { return _historyCapacity; }
            set { _historyCapacity = value; Trim(); Redraw(); }
        }

        public void PlotXYAppend(double x, double y)
        {
            _x.Add(x);
            _y.Add(y);
            Trim();
            Redraw();
        }

        public void ClearData()
        {
            _x.Clear();
            _y.Clear();
            Redraw();
        }

        public double[] GetXData() { return _x.ToArray(); }
        public double[] GetYData() { return _y.ToArray(); }

        /// <summary>The plot area of the graph showing this plot, in the graph's pixels.</summary>
        public Rectangle GetBounds()
        {
            WindowsForms.ScatterGraph graph = Owner as WindowsForms.ScatterGraph;
            return graph == null ? Rectangle.Empty : graph.PlotArea;
        }

        /// <summary>Maps data to pixels in bounds on this plot's axes, one point per x/y pair.</summary>
        public PointF[] MapDataPoints(Rectangle bounds, double[] xData, double[] yData)
        {
            PointF[] points = new PointF[Math.Min(xData.Length, yData.Length)];
            for (int i = 0; i < points.Length; i++)
                points[i] = Map(bounds, _xAxis, _yAxis, xData[i], yData[i]);
            return points;
        }

        internal static PointF Map(Rectangle bounds, XAxis xAxis, YAxis yAxis, double x, double y)
        {
            // Far-off points are held to a size GDI+ can still draw.
            double px = bounds.Left + xAxis.Range.Fraction(x) * bounds.Width;
            double py = bounds.Bottom - yAxis.Range.Fraction(y) * bounds.Height;
            return new PointF((float)Math.Max(-1e6, Math.Min(1e6, px)), (float)Math.Max(-1e6, Math.Min(1e6, py)));
        }

        /// <summary>
        /// The body is empty here and the plot has no BeforeDraw event. In the library,
        /// OnBeforeDraw raises the plot's BeforeDraw event, but here only a subclass that overrides
        /// this method can draw first or set Cancel.
        /// </summary>
        protected virtual void OnBeforeDraw(BeforeDrawXYPlotEventArgs e) { }

        internal void Draw(Graphics g, Rectangle bounds)
        {
            BeforeDrawXYPlotEventArgs e = new BeforeDrawXYPlotEventArgs(g, this, bounds);
            OnBeforeDraw(e);
            if (e.Cancel) return;
            PointF[] points = MapDataPoints(bounds, GetXData(), GetYData());
            using (Pen line = new Pen(_lineColor))
                if (points.Length > 1) g.DrawLines(line, points);
            using (Pen point = new Pen(_pointColor))
                foreach (PointF p in points) DrawPoint(g, point, p, _pointSize, _pointStyle);
        }

        internal static void DrawPoint(Graphics g, Pen pen, PointF p, Size size, PointStyle style)
        {
            float w = size.Width / 2f, h = size.Height / 2f;
            switch (style)
            {
                case PointStyle.EmptyCircle:
                    g.DrawEllipse(pen, p.X - w, p.Y - h, size.Width, size.Height);
                    break;
                case PointStyle.EmptyTriangleLeft:
                    g.DrawPolygon(pen, new PointF[] { new PointF(p.X - w, p.Y), new PointF(p.X + w, p.Y - h), new PointF(p.X + w, p.Y + h) });
                    break;
                case PointStyle.EmptyTriangleRight:
                    g.DrawPolygon(pen, new PointF[] { new PointF(p.X + w, p.Y), new PointF(p.X - w, p.Y - h), new PointF(p.X - w, p.Y + h) });
                    break;
            }
        }

        private void Trim()
        {
            int excess = _x.Count - Math.Max(0, _historyCapacity);
            if (excess <= 0) return;
            _x.RemoveRange(0, excess);
            _y.RemoveRange(0, excess);
        }
    }

    public class AfterMoveXYCursorEventArgs : EventArgs
    {
        internal AfterMoveXYCursorEventArgs(Action action, double xPosition)
        {
            Action = action;
            XPosition = xPosition;
        }

        public Action Action { get; private set; }
        public double XPosition { get; private set; }
    }

    public delegate void AfterMoveXYCursorEventHandler(object sender, AfterMoveXYCursorEventArgs e);

    /// <summary>A cursor on a plot: crosshair lines through (XPosition, YPosition) on the plot's axes
    /// and a point marker; the graph lets the mouse drag it and then raises AfterMove.</summary>
    public class XYCursor : GraphElement, ISupportInitialize
    {
        private ScatterPlot _plot;
        private double _x, _y;
        private bool _visible = true;
        private Color _color = Color.White;
        private PointStyle _pointStyle = PointStyle.None;
        private CursorCrosshairMode _vertical = CursorCrosshairMode.FullLength, _horizontal = CursorCrosshairMode.FullLength;

        public event AfterMoveXYCursorEventHandler AfterMove;

        public CursorSnapMode SnapMode { get; set; }
        public ScatterPlot Plot { get { return _plot; } set { _plot = value; Redraw(); } }
        public double XPosition { get { return _x; } set { _x = value; Redraw(); } }
        public double YPosition { get { return _y; } set { _y = value; Redraw(); } }
        public bool Visible { get { return _visible; } set { _visible = value; Redraw(); } }
        public Color Color { get { return _color; } set { _color = value; Redraw(); } }
        public PointStyle PointStyle { get { return _pointStyle; } set { _pointStyle = value; Redraw(); } }
        public CursorCrosshairMode VerticalCrosshairMode { get { return _vertical; } set { _vertical = value; Redraw(); } }
        public CursorCrosshairMode HorizontalCrosshairMode { get { return _horizontal; } set { _horizontal = value; Redraw(); } }

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>Moves the cursor to a dragged-to data position (to the plot's nearest point when
        /// snapping) and tells the listeners.</summary>
        internal void MoveByMouse(Rectangle bounds, double x, double y, PointF mouse)
        {
            if (SnapMode == CursorSnapMode.NearestPoint)
            {
                double[] xs = _plot.GetXData(), ys = _plot.GetYData();
                PointF[] points = _plot.MapDataPoints(bounds, xs, ys);
                double best = double.MaxValue;
                for (int i = 0; i < points.Length; i++)
                {
                    double dx = points[i].X - mouse.X, dy = points[i].Y - mouse.Y, d = dx * dx + dy * dy;
                    if (d < best) { best = d; x = xs[i]; y = ys[i]; }
                }
            }
            _x = x;
            _y = y;
            Redraw();
            if (AfterMove != null) AfterMove(this, new AfterMoveXYCursorEventArgs(Action.Mouse, x));
        }

        internal void Draw(Graphics g, Rectangle bounds)
        {
            PointF p = ScatterPlot.Map(bounds, _plot.XAxis, _plot.YAxis, _x, _y);
            using (Pen pen = new Pen(_color))
            {
                if (_vertical == CursorCrosshairMode.FullLength) g.DrawLine(pen, p.X, bounds.Top, p.X, bounds.Bottom);
                if (_horizontal == CursorCrosshairMode.FullLength) g.DrawLine(pen, bounds.Left, p.Y, bounds.Right, p.Y);
                ScatterPlot.DrawPoint(g, pen, p, new Size(11, 11), _pointStyle);
            }
        }
    }
}

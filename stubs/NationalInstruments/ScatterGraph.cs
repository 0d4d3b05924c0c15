// STAND-IN for the measurement UI controls library (namespace NationalInstruments.UI.WindowsForms):
// the scatter graph, drawn plainly with GDI+. It lays out its visible axes around a black plot area,
// auto-scales the axes in AutoScaleLoose mode to the data of the visible plots, draws grids, plots and
// cursors, lets the mouse drag cursors and reports mouse-downs in the plot area.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace NationalInstruments.UI.WindowsForms
{
    public class ScatterGraph : Control, ISupportInitialize
    {
        private const int Tick = 5, Pad = 6;
        private string _caption = "";
        private Color _captionBackColor = Color.Transparent;
        private Font _captionFont;
        private XYCursor _dragged;

        public ScatterGraph()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            Plots = new ElementCollection<ScatterPlot>(this);
            XAxes = new ElementCollection<XAxis>(this);
            YAxes = new ElementCollection<YAxis>(this);
            Cursors = new ElementCollection<XYCursor>(this);
        }

        public ElementCollection<ScatterPlot> Plots { get; private set; }
        public ElementCollection<XAxis> XAxes { get; private set; }
        public ElementCollection<YAxis> YAxes { get; private set; }
        public ElementCollection<XYCursor> Cursors { get; private set; }

        public event MouseEventHandler PlotAreaMouseDown;

        public string Caption { get { return _caption; } set { _caption = value ?? ""; Invalidate(); } }
        public Color CaptionBackColor { get { return _captionBackColor; } set { _captionBackColor = value; Invalidate(); } }
        public Font CaptionFont { get { return _captionFont ?? Font; } set { _captionFont = value; Invalidate(); } }

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>The plot area in this control's pixels.</summary>
        internal Rectangle PlotArea { get { return Arrange(null); } }

        public XAxis GetXAxisAt(int x, int y) { return (XAxis)AxisAt(x, y, true); }
        public YAxis GetYAxisAt(int x, int y) { return (YAxis)AxisAt(x, y, false); }

        private Axis AxisAt(int x, int y, bool xAxes)
        {
            Dictionary<Axis, Rectangle> strips = new Dictionary<Axis, Rectangle>();
            Arrange(strips);
            foreach (KeyValuePair<Axis, Rectangle> strip in strips)
                if (strip.Key is XAxis == xAxes && strip.Value.Contains(x, y)) return strip.Key;
            return null;
        }

        /// <summary>Sets every AutoScaleLoose axis to the data of the visible plots on it, widened
        /// to round division values.</summary>
        internal void UpdateAutoScale()
        {
            foreach (Axis axis in AllAxes())
            {
                if (axis.Mode != AxisMode.AutoScaleLoose) continue;
                double min = double.MaxValue, max = double.MinValue;
                foreach (ScatterPlot plot in Plots)
                {
                    if (!plot.Visible || (plot.XAxis != axis && plot.YAxis != axis)) continue;
                    foreach (double v in plot.XAxis == axis ? plot.GetXData() : plot.GetYData())
                        if (!double.IsNaN(v) && !double.IsInfinity(v)) { min = Math.Min(min, v); max = Math.Max(max, v); }
                }
                if (min > max) continue;
                if (min == max) { double d = min == 0 ? 1 : Math.Abs(min) / 10; min -= d; max += d; }
                List<double> ticks = new ScaleDivisions().Values(new Range(min, max), 5);
                double step = ticks.Count > 1 ? ticks[1] - ticks[0] : max - min;
                axis.SetAutoRange(new Range(Math.Floor(min / step + 1e-9) * step, Math.Ceiling(max / step - 1e-9) * step));
            }
        }

        private IEnumerable<Axis> AllAxes()
        {
            foreach (XAxis a in XAxes) yield return a;
            foreach (YAxis a in YAxes) yield return a;
        }

        /// <summary>Visible y axes stand left of the plot area, visible x axes below it; strips gets
        /// each visible axis's rectangle.</summary>
        private Rectangle Arrange(Dictionary<Axis, Rectangle> strips)
        {
            int top = Pad + (_caption.Length > 0 ? CaptionFont.Height + Pad : Font.Height / 2);
            int stripHeight = Tick + 2 * Font.Height + 4, bottom = Height - Pad, left = Pad;
            foreach (XAxis axis in XAxes) if (axis.Visible) bottom -= stripHeight;
            List<KeyValuePair<Axis, int>> widths = new List<KeyValuePair<Axis, int>>();
            foreach (YAxis axis in YAxes)
            {
                if (!axis.Visible) continue;
                int width = Tick + 4 + (axis.Caption.Length > 0 ? Font.Height + 4 : 0);
                foreach (string label in Labels(axis, bottom - top, false).Values)
                    width = Math.Max(width, Tick + 4 + TextRenderer.MeasureText(label, Font).Width + (axis.Caption.Length > 0 ? Font.Height + 4 : 0));
                widths.Add(new KeyValuePair<Axis, int>(axis, width));
                left += width;
            }
            Rectangle area = new Rectangle(left, top, Math.Max(1, Width - left - 2 * Pad), Math.Max(1, bottom - top));
            if (strips != null)
            {
                int x = area.Left, y = area.Bottom;
                foreach (KeyValuePair<Axis, int> w in widths) { x -= w.Value; strips[w.Key] = new Rectangle(x, area.Top, w.Value, area.Height); }
                foreach (XAxis axis in XAxes)
                    if (axis.Visible) { strips[axis] = new Rectangle(area.Left, y, area.Width, stripHeight); y += stripHeight; }
            }
            return area;
        }

        /// <summary>The major division labels of an axis by value, about one per 60 pixels.</summary>
        private static SortedList<double, string> Labels(Axis axis, int pixels, bool x)
        {
            SortedList<double, string> labels = new SortedList<double, string>();
            foreach (double v in axis.MajorDivisions.Values(axis.Range, Math.Max(2, pixels / (x ? 90 : 40))))
                labels[v] = axis.MajorDivisions.LabelFormat.FormatDouble(v);
            return labels;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Dictionary<Axis, Rectangle> strips = new Dictionary<Axis, Rectangle>();
            Rectangle area = Arrange(strips);
            if (_caption.Length > 0)
            {
                Rectangle band = new Rectangle(0, 0, Width, CaptionFont.Height + 2 * Pad);
                using (Brush b = new SolidBrush(_captionBackColor)) g.FillRectangle(b, band);
                TextRenderer.DrawText(g, _caption, CaptionFont, band, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            }
            // The plot area is always filled black here, with no setting to change it. The
            // library's graph takes this colour from its PlotAreaColor property, which is black by
            // default.
            g.FillRectangle(Brushes.Black, area);

            // Grids of the visible axes, then plots and cursors, clipped to the plot area.
            using (Pen major = new Pen(Color.DimGray), minor = new Pen(Color.FromArgb(48, 48, 48)))
            {
                minor.DashStyle = DashStyle.Dot;
                foreach (KeyValuePair<Axis, Rectangle> strip in strips)
                {
                    Axis axis = strip.Key;
                    bool x = axis is XAxis;
                    int pixels = x ? area.Width : area.Height;
                    List<double> majors = axis.MajorDivisions.Values(axis.Range, Math.Max(2, pixels / (x ? 90 : 40)));
                    if (axis.MinorDivisions.GridVisible && majors.Count > 1)
                        foreach (double v in axis.MinorDivisions.Values(axis.Range, 5 * (majors.Count - 1)))
                            GridLine(g, minor, area, axis, v);
                    if (axis.MajorDivisions.GridVisible)
                        foreach (double v in majors) GridLine(g, major, area, axis, v);
                }
            }
            GraphicsState state = g.Save();
            g.SetClip(area);
            foreach (ScatterPlot plot in Plots)
                if (plot.Visible && plot.XAxis != null && plot.YAxis != null) plot.Draw(g, area);
            foreach (XYCursor cursor in Cursors)
                if (cursor.Visible && cursor.Plot != null && Plots.Contains(cursor.Plot)) cursor.Draw(g, area);
            g.Restore(state);
            g.DrawRectangle(Pens.Gray, area.X, area.Y, area.Width - 1, area.Height - 1);

            // Axes: ticks, labels and caption in each strip.
            using (Pen pen = new Pen(ForeColor))
                foreach (KeyValuePair<Axis, Rectangle> strip in strips)
                {
                    Axis axis = strip.Key;
                    Rectangle r = strip.Value;
                    bool x = axis is XAxis;
                    foreach (KeyValuePair<double, string> label in Labels(axis, x ? area.Width : area.Height, x))
                    {
                        if (x)
                        {
                            int px = (int)(area.Left + axis.Range.Fraction(label.Key) * area.Width);
                            g.DrawLine(pen, px, r.Top, px, r.Top + Tick);
                            TextRenderer.DrawText(g, label.Value, Font, new Rectangle(px - 60, r.Top + Tick, 120, Font.Height + 2), ForeColor, TextFormatFlags.HorizontalCenter);
                        }
                        else
                        {
                            int py = (int)(area.Bottom - axis.Range.Fraction(label.Key) * area.Height);
                            g.DrawLine(pen, r.Right - Tick, py, r.Right, py);
                            TextRenderer.DrawText(g, label.Value, Font, new Rectangle(r.Left, py - Font.Height / 2, r.Width - Tick - 2, Font.Height + 2), ForeColor, TextFormatFlags.Right);
                        }
                    }
                    if (axis.Caption.Length == 0) continue;
                    if (x)
                    {
                        TextRenderer.DrawText(g, axis.Caption, Font, new Rectangle(r.Left, r.Top + Tick + Font.Height + 2, r.Width, Font.Height + 2), ForeColor, TextFormatFlags.HorizontalCenter);
                        continue;
                    }
                    bool down = ((YAxis)axis).LeftCaptionOrientation == VerticalCaptionOrientation.TopToBottom;
                    GraphicsState s = g.Save();
                    g.TranslateTransform(r.Left + Font.Height / 2 + 2, r.Top + r.Height / 2f);
                    g.RotateTransform(down ? 90 : -90);
                    using (StringFormat format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                    using (Brush brush = new SolidBrush(ForeColor))
                        g.DrawString(axis.Caption, Font, brush, 0, 0, format);
                    g.Restore(s);
                }
        }

        private static void GridLine(Graphics g, Pen pen, Rectangle area, Axis axis, double v)
        {
            if (axis is XAxis)
            {
                float px = (float)(area.Left + axis.Range.Fraction(v) * area.Width);
                g.DrawLine(pen, px, area.Top, px, area.Bottom);
            }
            else
            {
                float py = (float)(area.Bottom - axis.Range.Fraction(v) * area.Height);
                g.DrawLine(pen, area.Left, py, area.Right, py);
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Rectangle area = PlotArea;
            if (!area.Contains(e.Location)) return;
            if (e.Button == MouseButtons.Left)
                foreach (XYCursor cursor in Cursors)
                {
                    if (!cursor.Visible || cursor.Plot == null || !Plots.Contains(cursor.Plot)) continue;
                    PointF p = ScatterPlot.Map(area, cursor.Plot.XAxis, cursor.Plot.YAxis, cursor.XPosition, cursor.YPosition);
                    bool onVertical = cursor.VerticalCrosshairMode == CursorCrosshairMode.FullLength && Math.Abs(p.X - e.X) <= 4;
                    bool onHorizontal = cursor.HorizontalCrosshairMode == CursorCrosshairMode.FullLength && Math.Abs(p.Y - e.Y) <= 4;
                    bool onPoint = Math.Abs(p.X - e.X) <= 6 && Math.Abs(p.Y - e.Y) <= 6;
                    if (onVertical || onHorizontal || onPoint) { _dragged = cursor; Capture = true; break; }
                }
            if (PlotAreaMouseDown != null) PlotAreaMouseDown(this, e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (_dragged == null) return;
            Rectangle area = PlotArea;
            Range xr = _dragged.Plot.XAxis.Range, yr = _dragged.Plot.YAxis.Range;
            int mx = Math.Max(area.Left, Math.Min(area.Right, e.X)), my = Math.Max(area.Top, Math.Min(area.Bottom, e.Y));
            double x = xr.Minimum + (mx - area.Left) * xr.Interval / area.Width;
            double y = yr.Minimum + (area.Bottom - my) * yr.Interval / area.Height;
            _dragged.MoveByMouse(area, x, y, new PointF(mx, my));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            _dragged = null;
            base.OnMouseUp(e);
        }
    }
}

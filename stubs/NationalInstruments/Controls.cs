// STAND-IN for the measurement UI controls library (namespace NationalInstruments.UI.WindowsForms):
// the tank, LED, knob and meter as the program uses them, drawn plainly with GDI+.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace NationalInstruments.UI.WindowsForms
{
    /// <summary>A vertical tank filled from the bottom up to its value, with a labelled scale and
    /// the scale's range fills beside it.</summary>
    public class Tank : Control, ISupportInitialize
    {
        private const int Tick = 5, Strip = 6;
        private readonly Scale _scale = new Scale();
        private double _value;
        private Color _fillColor = Color.DodgerBlue, _fillBackColor = Color.White;
        private NumericScalePosition _scalePosition;

        public Tank()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            _scale.Owner = this;
            RangeFills = new ElementCollection<ScaleRangeFill>(this);
        }

        public ElementCollection<ScaleRangeFill> RangeFills { get; private set; }
        public Range Range { get { return _scale.Range; } set { _scale.Range = value; } }
        public ScaleLabeledDivisions MajorDivisions { get { return _scale.MajorDivisions; } }
        public double Value { get { return _value; } set { _value = value; Invalidate(); } }
        public Color FillColor { get { return _fillColor; } set { _fillColor = value; Invalidate(); } }
        public Color FillBackColor { get { return _fillBackColor; } set { _fillBackColor = value; Invalidate(); } }
        public NumericScalePosition ScalePosition { get { return _scalePosition; } set { _scalePosition = value; Invalidate(); } }
        /// <summary>
        /// TankStyle is only stored and OnPaint never reads it, so every style draws the same plain
        /// tank, unlike the library, which draws the tank in the chosen style.
        /// </summary>
        public TankStyle TankStyle { get; set; }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Range range = Range;
            int half = Font.Height / 2 + 2, height = Math.Max(4, Height - 2 * half);
            var labels = MajorDivisions.Values(range, Math.Max(2, height / 30));
            int labelWidth = 0;
            foreach (double v in labels)
                labelWidth = Math.Max(labelWidth, TextRenderer.MeasureText(MajorDivisions.LabelFormat.FormatDouble(v), Font).Width);
            bool right = _scalePosition == NumericScalePosition.Right;
            int scaleWidth = Strip + 2 + Tick + labelWidth + 2;
            Rectangle body = new Rectangle(right ? 2 : 2 + scaleWidth, half, Math.Max(4, Width - scaleWidth - 5), height);
            Func<double, int> y = v => (int)Math.Round(body.Bottom - Math.Max(0, Math.Min(1, range.Fraction(v))) * body.Height);

            using (Brush back = new SolidBrush(_fillBackColor), fill = new SolidBrush(_fillColor))
            {
                g.FillRectangle(back, body);
                int top = y(_value);
                g.FillRectangle(fill, body.Left, top, body.Width, body.Bottom - top);
            }
            g.DrawRectangle(Pens.Gray, body.X, body.Y, body.Width - 1, body.Height - 1);

            int strip = right ? body.Right + 1 : body.Left - 1 - Strip;
            foreach (ScaleRangeFill rf in RangeFills)
            {
                if (!rf.Visible || rf.Range == null) continue;
                int top = y(Math.Min(range.Maximum, rf.Range.Maximum)), bottom = y(Math.Max(range.Minimum, rf.Range.Minimum));
                using (Brush b = new SolidBrush(rf.Style.Color))
                    if (bottom > top) g.FillRectangle(b, strip, top, Strip, bottom - top);
            }

            int tick = right ? strip + Strip + 1 : strip - 1 - Tick;
            using (Pen pen = new Pen(ForeColor))
                foreach (double v in labels)
                {
                    int py = y(v);
                    g.DrawLine(pen, tick, py, tick + Tick, py);
                    Rectangle r = new Rectangle(right ? tick + Tick + 1 : 0, py - half, right ? labelWidth + 4 : tick - 1, 2 * half);
                    TextRenderer.DrawText(g, MajorDivisions.LabelFormat.FormatDouble(v), Font, r, ForeColor,
                        TextFormatFlags.VerticalCenter | (right ? TextFormatFlags.Left : TextFormatFlags.Right));
                }
        }
    }

    /// <summary>A round lamp: OnColor while its value is true, a dark shade of it otherwise; with
    /// BlinkWhileOn it flashes every half second while true.</summary>
    public class Led : Control, ISupportInitialize
    {
        private readonly Timer _blink = new Timer { Interval = 500 };
        private bool _value, _lit = true;
        private Color _onColor = Color.Lime;
        private LedBlinkMode _blinkMode;

        public Led()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
            _blink.Tick += delegate { _lit = !_lit; Invalidate(); };
        }

        public bool Value { get { return _value; } set { _value = value; UpdateBlink(); } }
        public Color OnColor { get { return _onColor; } set { _onColor = value; Invalidate(); } }
        public LedBlinkMode BlinkMode { get { return _blinkMode; } set { _blinkMode = value; UpdateBlink(); } }

        public void BeginInit() { }
        public void EndInit() { }

        private void UpdateBlink()
        {
            _blink.Enabled = _value && _blinkMode == LedBlinkMode.BlinkWhileOn;
            if (!_blink.Enabled) _lit = true;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int d = Math.Max(2, Math.Min(Width, Height) - 3);
            Rectangle r = new Rectangle((Width - d) / 2, (Height - d) / 2, d, d);
            // The off colour is worked out as OnColor with each channel divided by three (an
            // OnColor of 255, 255, 0 gives 85, 85, 0). The library's Led takes its off colour from
            // its own OffColor property, which this stub does not have.
            Color c = _value && _lit ? _onColor : Color.FromArgb(_onColor.R / 3, _onColor.G / 3, _onColor.B / 3);
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            using (Brush b = new SolidBrush(c)) e.Graphics.FillEllipse(b, r);
            e.Graphics.DrawEllipse(Pens.DimGray, r);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _blink.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>A round scale with a needle sweeping 270 degrees over its range, the scale's range
    /// fills as bands around it. Values are held to the range.</summary>
    public abstract class Dial : Control, ISupportInitialize
    {
        private const int Tick = 5, Strip = 4;
        private readonly Scale _scale = new Scale();
        private double _value;
        private Color _dialColor = Color.Silver, _pointerColor = Color.Black;

        protected Dial()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            _scale.Owner = this;
            RangeFills = new ElementCollection<ScaleRangeFill>(this);
        }

        public ElementCollection<ScaleRangeFill> RangeFills { get; private set; }
        public Range Range { get { return _scale.Range; } set { _scale.Range = value; Value = _value; } }
        public ScaleLabeledDivisions MajorDivisions { get { return _scale.MajorDivisions; } }
        public ScaleDivisions MinorDivisions { get { return _scale.MinorDivisions; } }
        public Color DialColor { get { return _dialColor; } set { _dialColor = value; Invalidate(); } }
        public Color PointerColor { get { return _pointerColor; } set { _pointerColor = value; Invalidate(); } }

        public double Value
        {
            get { return _value; }
            set { _value = Math.Max(Range.Minimum, Math.Min(Range.Maximum, Coerce(value))); Invalidate(); }
        }

        public void BeginInit() { }
        public void EndInit() { }

        protected virtual double Coerce(double value) { return value; }

        private int LabelWidth()
        {
            int width = Font.Height;
            foreach (double v in MajorDivisions.Values(Range, 5))
                width = Math.Max(width, TextRenderer.MeasureText(MajorDivisions.LabelFormat.FormatDouble(v), Font).Width);
            return width;
        }

        private float Radius() { return Math.Max(4, Math.Min(Width, Height) / 2f - LabelWidth() - Tick - Strip - 5); }

        private double Angle(double value) { return 225 - 270 * Math.Max(0, Math.Min(1, Range.Fraction(value))); }

        private PointF At(double value, float distance)
        {
            double a = Angle(value) * Math.PI / 180;
            return new PointF(Width / 2f + (float)(distance * Math.Cos(a)), Height / 2f - (float)(distance * Math.Sin(a)));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            float r = Radius(), band = r + Tick + 2 + Strip / 2f, label = band + Strip / 2f + 3 + LabelWidth() / 2f;
            using (Brush dial = new SolidBrush(_dialColor)) g.FillEllipse(dial, Width / 2f - r, Height / 2f - r, 2 * r, 2 * r);
            g.DrawEllipse(Pens.Gray, Width / 2f - r, Height / 2f - r, 2 * r, 2 * r);
            foreach (ScaleRangeFill rf in RangeFills)
            {
                if (!rf.Visible || rf.Range == null) continue;
                double from = Angle(rf.Range.Minimum), to = Angle(rf.Range.Maximum);
                using (Pen pen = new Pen(rf.Style.Color, Strip))
                    if (from > to) g.DrawArc(pen, Width / 2f - band, Height / 2f - band, 2 * band, 2 * band, (float)-from, (float)(from - to));
            }
            using (Pen pen = new Pen(ForeColor), needle = new Pen(_pointerColor, 2))
            {
                foreach (double v in MinorDivisions.Values(Range, 25)) g.DrawLine(pen, At(v, r + 1), At(v, r + 3));
                foreach (double v in MajorDivisions.Values(Range, 5))
                {
                    g.DrawLine(pen, At(v, r + 1), At(v, r + Tick + 1));
                    PointF p = At(v, label);
                    TextRenderer.DrawText(g, MajorDivisions.LabelFormat.FormatDouble(v), Font,
                        new Rectangle((int)p.X - 40, (int)p.Y - Font.Height / 2, 80, Font.Height), ForeColor, TextFormatFlags.HorizontalCenter);
                }
                g.DrawLine(needle, At(_value, 0), At(_value, r * 0.85f));
            }
            using (Brush hub = new SolidBrush(_pointerColor)) g.FillEllipse(hub, Width / 2f - 3, Height / 2f - 3, 6, 6);
        }

        /// <summary>The value the needle would show pointing at p; past either end of the sweep, the nearer end.</summary>
        protected double ValueAt(Point p)
        {
            double a = Math.Atan2(Height / 2.0 - p.Y, p.X - Width / 2.0) * 180 / Math.PI;
            double d = ((225 - a) % 360 + 360) % 360;
            if (d > 270) d = d > 315 ? 0 : 270;
            return Range.Minimum + d / 270 * Range.Interval;
        }
    }

    /// <summary>A dial the mouse turns; with CoercionInterval set, values are held to its multiples
    /// from the range minimum.</summary>
    public class Knob : Dial
    {
        public Knob() { SetStyle(ControlStyles.Selectable, true); }

        public double CoercionInterval { get; set; }
        /// <summary>
        /// KnobStyle is only stored and OnPaint never reads it, so every style draws the same dial,
        /// unlike the library, which draws the knob in the chosen style.
        /// </summary>
        public KnobStyle KnobStyle { get; set; }

        protected override double Coerce(double value)
        {
            return CoercionInterval > 0 ? Range.Minimum + Math.Round((value - Range.Minimum) / CoercionInterval) * CoercionInterval : value;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            if (e.Button == MouseButtons.Left) Value = ValueAt(e.Location);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.Button == MouseButtons.Left) Value = ValueAt(e.Location);
        }
    }

    /// <summary>A dial that only shows its value.</summary>
    public class Meter : Dial
    {
        public Meter() { DialColor = Color.White; }
    }
}

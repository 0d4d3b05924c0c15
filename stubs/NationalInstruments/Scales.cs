// STAND-IN for the measurement UI controls library (namespace NationalInstruments.UI): ranges, label
// formats, scales/axes with their divisions, range fills and the enums the program uses. Only the
// members the program calls; the controls that draw them are in ScatterGraph.cs and Controls.cs.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Windows.Forms;

namespace NationalInstruments.UI
{
    public enum AxisMode { Fixed, AutoScaleLoose }
    public enum CursorSnapMode { Floating, NearestPoint }
    public enum CursorCrosshairMode { None, FullLength }
    public enum PointStyle { None, EmptyCircle, EmptyTriangleLeft, EmptyTriangleRight }
    public enum Action { Mouse }
    public enum ScaleInteractionMode { None, EditRange }
    public enum VerticalCaptionOrientation { BottomToTop, TopToBottom }
    public enum NumericScalePosition { Left, Right }
    public enum TankStyle { Flat }
    public enum LedBlinkMode { None, BlinkWhileOn }
    public enum KnobStyle { FlatWithThinNeedle }

    /// <summary>A closed interval; a minimum above the maximum is refused.</summary>
    public class Range
    {
        private readonly double _min, _max;

        public Range(double minimum, double maximum)
        {
            if (!(minimum <= maximum))
                throw new ArgumentException("The minimum of a range must not be greater than its maximum.");
            _min = minimum;
            _max = maximum;
        }

        public double Minimum { get { return _min; } }
        public double Maximum { get { return _max; } }
        public double Interval { get { return _max - _min; } }
        public bool Contains(double value) { return value >= _min && value <= _max; }

        /// <summary>Where value lies in the range, 0 at the minimum and 1 at the maximum.</summary>
        internal double Fraction(double value) { return Interval == 0 ? 0.5 : (value - _min) / Interval; }
    }

    /// <summary>Formats scale labels; subclasses override FormatDouble.</summary>
    public class FormatString
    {
        public virtual string FormatDouble(double value) { return value.ToString("G5"); }
    }

    /// <summary>Anything a control draws: a change asks its control to draw again.</summary>
    public abstract class GraphElement
    {
        internal Control Owner;
        internal GraphElement Parent;

        internal void Redraw()
        {
            if (Parent != null) { Parent.Redraw(); return; }
            WindowsForms.ScatterGraph graph = Owner as WindowsForms.ScatterGraph;
            if (graph != null) graph.UpdateAutoScale();
            if (Owner != null) Owner.Invalidate();
        }
    }

    /// <summary>The elements (plots, axes, cursors, range fills) of one control.</summary>
    public class ElementCollection<T> : Collection<T> where T : GraphElement
    {
        private readonly Control _owner;
        internal ElementCollection(Control owner) { _owner = owner; }

        public void AddRange(T[] items) { foreach (T item in items) Add(item); }

        protected override void InsertItem(int index, T item)
        {
            base.InsertItem(index, item);
            item.Owner = _owner;
            item.Redraw();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Owner = null;
            base.RemoveItem(index);
            _owner.Invalidate();
        }

        protected override void ClearItems()
        {
            foreach (T item in this) item.Owner = null;
            base.ClearItems();
            _owner.Invalidate();
        }
    }

    public class ScaleDivisions : GraphElement
    {
        private bool _gridVisible;
        private double _interval;

        public bool GridVisible { get { return _gridVisible; } set { _gridVisible = value; Redraw(); } }
        /// <summary>The step between divisions; 0 (or a step giving fewer than 2 or more than 20
        /// divisions) lets the scale pick a round step itself.</summary>
        public double Interval { get { return _interval; } set { _interval = value; Redraw(); } }

        /// <summary>The division values within range: Interval if usable, otherwise a 1-2-5 step
        /// giving about target divisions.</summary>
        internal List<double> Values(Range range, int target)
        {
            List<double> values = new List<double>();
            double span = range.Interval, step = _interval;
            if (span <= 0 || double.IsInfinity(span)) return values;
            if (!(step > 0 && span / step >= 2 && span / step <= 20))
            {
                double raw = span / Math.Max(1, target), mag = Math.Pow(10, Math.Floor(Math.Log10(raw))), f = raw / mag;
                step = (f < 1.5 ? 1 : f < 3 ? 2 : f < 7 ? 5 : 10) * mag;
            }
            for (double k = Math.Ceiling(range.Minimum / step - 1e-9); k * step <= range.Maximum + step * 1e-9 && values.Count < 200; k++)
                values.Add(k * step);
            return values;
        }
    }

    public class ScaleLabeledDivisions : ScaleDivisions
    {
        private FormatString _labelFormat = new FormatString();
        public FormatString LabelFormat { get { return _labelFormat; } set { _labelFormat = value; Redraw(); } }
    }

    /// <summary>A numeric scale: range, auto-scale mode, caption and divisions.</summary>
    public class Scale : GraphElement
    {
        private Range _range = new Range(0, 10);
        private AxisMode _mode = AxisMode.Fixed;
        private string _caption = "";
        private bool _visible = true;
        private readonly ScaleLabeledDivisions _major = new ScaleLabeledDivisions();
        private readonly ScaleDivisions _minor = new ScaleDivisions();

        public Scale()
        {
            _major.Parent = this;
            _minor.Parent = this;
        }

        public Range Range { get { return _range; } set { _range = value; Redraw(); } }
        public AxisMode Mode { get { return _mode; } set { _mode = value; Redraw(); } }
        public string Caption { get { return _caption; } set { _caption = value ?? ""; Redraw(); } }
        public bool Visible { get { return _visible; } set { _visible = value; Redraw(); } }
        public ScaleLabeledDivisions MajorDivisions { get { return _major; } }
        public ScaleDivisions MinorDivisions { get { return _minor; } }

        /// <summary>Auto-scaling sets the range without asking for another redraw.</summary>
        internal void SetAutoRange(Range range) { _range = range; }
    }

    public abstract class Axis : Scale { }

    public class XAxis : Axis { }

    public class YAxis : Axis
    {
        private VerticalCaptionOrientation _orientation;

        public bool AutoSpacing { get; set; }
        public ScaleInteractionMode InteractionMode { get; set; }
        public VerticalCaptionOrientation LeftCaptionOrientation
        {
            get { return _orientation; }
            set { _orientation = value; Redraw(); }
        }
    }

    public class ScaleRangeFillStyle
    {
        internal readonly Color Color;
        private ScaleRangeFillStyle(Color color) { Color = color; }
        public static ScaleRangeFillStyle CreateSolidStyle(Color color) { return new ScaleRangeFillStyle(color); }
    }

    /// <summary>A band drawn along a scale over part of its range.</summary>
    public class ScaleRangeFill : GraphElement
    {
        private ScaleRangeFillStyle _style = ScaleRangeFillStyle.CreateSolidStyle(Color.Red);
        private Range _range = new Range(0, 0);
        private bool _visible = true;

        public ScaleRangeFillStyle Style { get { return _style; } set { _style = value; Redraw(); } }
        public Range Range { get { return _range; } set { _range = value; Redraw(); } }
        public bool Visible { get { return _visible; } set { _visible = value; Redraw(); } }
    }
}

using System;
using NationalInstruments.UI;
using System.Drawing;

namespace DALVETO.UI.CustomControls
{
    ///<summary>
    ///<b>A customized ScatterPlot that draws lines between points that 
    ///have a gap between them designated by the GapSize property in a different color.</b>
    ///</summary>
    public class CustomPlot : ScatterPlot
    {
        #region Data Members
        //------------------------------------------------------------------------//
        private Nullable<int> _gapSize;
        #endregion

        #region Properties
        //-------------------------------------------------------------------------//
        public Nullable<int> GapSize
        {
            get { return _gapSize; }
            set { _gapSize = value; }
        }

        #endregion

        #region Constructor
        ///<summary>
        ///Creates a custom plot on the given axes.
        ///</summary>
        //-------------------------------------------------------------------------//
        public CustomPlot(XAxis xAxis, YAxis yAxis)
            : base(xAxis, yAxis)
        {
        }
        #endregion

        #region Private declarations
        //----------------------------------------------------------------------------------------//
        ///<summary>
        ///Returns true if the difference between two timestamps is greater than the gap between
        ///points to determine the segmented line look of the chart.
        ///</summary>
        //----------------------------------------------------------------------------------------//
        private bool IsGap(double x1, double x2)
        {
            double rawResult = x2 - x1;
            // x values are converted with a factor of 1000 * 60 * 60 = 3,600,000, so an x
            // difference of 0.0005 gives 1800, and that is compared against GapSize in the same
            // units.
            double gap = rawResult * (double)(1000 /*s->ms*/ * 60 /*m->s*/ * 60 /*h->m*/);

            // throw out times where the difference is less than our minimum gap size
            if ((gap > GapSize) && GapSize.HasValue)
            {
                // This is reached only when GapSize has a value; a null GapSize makes the lifted
                // comparison false anyway.
                return true;
            }

            return false;
        }

        //----------------------------------------------------------------------------------------//
        ///<summary>
        ///Handles the before draw event to draw a black line when there is a gap in the data.
        ///</summary>
        //----------------------------------------------------------------------------------------//
        protected override void OnBeforeDraw(BeforeDrawXYPlotEventArgs e)
        {
            //this code allows for graphics creation after the base onbeforedraw method is called
            base.OnBeforeDraw(e);
            // create the thick black pen and the skinny blue one
            Pen blackPen = new Pen(Color.Black);
            Pen skinnyBluePen = new Pen(Color.Blue);

            // The pen is picked again for every segment, so each line is drawn with its own
            // colour.
            Pen pen = null;

            // get graphics and draw the lines
            Graphics g = e.Graphics;

            // grab the xdata for our eventual call to IsGap() below
            double[] xData = e.Plot.GetXData();
            // Any exception while mapping or drawing ends the draw early, so some segments may
            // already have been drawn.
            try
            {
                // map the data points to the graph
                PointF[] points = this.MapDataPoints(e.Bounds, xData, e.Plot.GetYData());

                // iterate through the data and map it to points and lines
                for (int i = 0; i < points.Length - 1; i++)
                {
                    PointF p1 = points[i], p2 = points[i + 1];
                    // Indexing xData with the same i as points assumes MapDataPoints returns one
                    // point per data value, in the same order.
                    double x1 = xData[i], x2 = xData[i + 1];
                    // if we don't automatically set the gap size, we will never hit this check so it will always be w/e color we want
                    pen = GapSize != null && IsGap(x1, x2) ? blackPen : skinnyBluePen;
                    // invoke the line graphics and draw it
                    g.DrawLine(pen, p1, p2);
                    // double check to make sure we are dealing with above data points
                    if (PointStyle == PointStyle.EmptyCircle)
                    {
                        // The marker goes on the end point of each segment, drawn after its line
                        // so it sits on top.
                        g.DrawEllipse(skinnyBluePen, new RectangleF(p2.X - PointSize.Width / 2f, p2.Y - PointSize.Height / 2f, PointSize.Width, PointSize.Height));
                    }

                    // Cancelling stops the base plot from drawing over the custom lines; it is
                    // only set once the loop body runs, so with fewer than two points the
                    // default drawing is left in place.
                    e.Cancel = true;
                }
            }
            catch (Exception exception)
            {
                //just in case we hit a null reference in our for loop
                return;
            }
        }
        #endregion
    }
}

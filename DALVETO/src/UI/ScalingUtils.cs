/*
 * Finds the smallest 1-2-5 step range from minimum that contains value without passing maximum,
 * returning {minimum, maximum} unchanged when nothing fits or maximum is not above zero.
 */
using System;

namespace DALVETO.UI
{
    public class ScalingUtils
    {
        /// <summary>
        /// Returns the minimum and maximum scale values inclusin'value' in axis that are scaled 1-2-5 so min is 0
        /// </summary>
        public static double[] Get125ScaledRange(double value, double minimum, double maximum)
        {
            // scaling factor: 1, 2, 5, 10, 20, 50, 100, 200, 500
            

            double[] retVal = new double[]{minimum, maximum};

            int[] scaleFactor = { 1, 2, 5 };
            double p = minimum;
            double r = 0;                        
            int i = -1;


            while (r < maximum)
            {
                for (int n = 0; n < scaleFactor.Length; n++)
                {
                    // Candidates run 0.1, 0.2, 0.5, 1, 2, 5…; with value 3, minimum 0, maximum
                    // 100, the first to reach 3 is 5, giving {0, 5}.
                    r = Math.Pow(10, i) * scaleFactor[n];
                    if (r < p)
                    {
                        r += p;
                    }
                    if (r > maximum)
                    {
                        // Leaves r above maximum, so the outer loop stops too.
                        break;
                    }
                    if (value >= p && value <= r)
                    {
                        retVal[0] = p;
                        retVal[1] = r;
                        return retVal;
                    }
                }

                i++;                
            }
            return retVal;
        }
    }
}

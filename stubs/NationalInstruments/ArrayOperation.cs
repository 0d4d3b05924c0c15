// STAND-IN for the measurement library's analysis routines (namespace NationalInstruments.Analysis.Math):
// only the array minimum and maximum the program uses. An empty array throws.
using System.Linq;

namespace NationalInstruments.Analysis.Math
{
    public static class ArrayOperation
    {
        public static double GetMin(double[] data) { return data.Min(); }
        public static double GetMax(double[] data) { return data.Max(); }
    }
}

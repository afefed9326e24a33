/*
 * Holds the inputs and results of one outlier check with public fields and no behaviour. The
 * statistics and numValidInputs start at zero, and the lists stay null until a caller assigns
 * them.
 */
using PInvoke;

using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Business;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Features.Data;
using CytaVik.Toolkit.MathTools;

namespace PCDToolkitWrapper
{
    class OutlierData
    {
        public Point3 center;
        public Point3 vector;
        public Point3 compRefVector;

        public System.Collections.Generic.List<Point3> xyzs;
        public System.Collections.Generic.List<Point3> ijks;
        public System.Collections.Generic.List<double> tipRads;
        public System.Collections.Generic.List<bool> outlierIndices;

        public double radius = 0.0;
        public double maxDev = 0.0;
        public double minDev = 0.0;
        public double stdDev = 0.0;
        public int numValidInputs = 0;
    }
}

using System;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;

namespace PcDmisDispatcher.Scan
{
    /// <summary>
    /// Scan point
    /// </summary>
    public class ScanPoint : IScanPoint, IComparable, IPCDCommandConvertable, ICloneable
    {
        /// <summary>
        /// Register hit type
        /// </summary>
        public ScanPointHitTypeEnum HitType
        {
            get { return hitType; }
            set { hitType = value; }
        }

        /// <summary>
        /// Register theoretical hits
        /// </summary>
        public IVectorPoint TheoHit
        {
            get { return theoHit; }
            set { theoHit = value; }
        }

        /// <summary>
        /// Register measure hits
        /// </summary>
        public IVectorPoint MeasHit
        {
            get { return measHit; }
            set { measHit = value; }
        }

        /// <summary>
        /// double
        /// </summary>
        public double TValue
        {
            get { return tValue; }
            set { tValue = value; }
        }

        /// <summary>
        /// Register hit type
        /// </summary>
        private ScanPointHitTypeEnum hitType = ScanPointHitTypeEnum.Vector;

        /// <summary>
        /// Theoretical hits
        /// </summary>
        private IVectorPoint theoHit = new VectorPoint();

        /// <summary>
        /// Measure hits
        /// </summary>
        private IVectorPoint measHit = new VectorPoint();


        /// <summary>
        /// Scan parameter value, read from and compared with the scan T field.
        /// </summary>
        private double tValue;


        /// <summary>
        /// Point index
        /// </summary>
        private int pointIndex;

        /// <summary>
        /// Register the index of the hit
        /// </summary>
        public int PointIndex
        {
            get { return pointIndex; }
            set { pointIndex = value; }
        }

        /// <summary>
        /// Scan point
        /// </summary>
        public ScanPoint() { }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="inputScanPoint">Scan point</param>
        public ScanPoint(ScanPoint inputScanPoint)
        {
            this.HitType = inputScanPoint.HitType;
            this.TValue = inputScanPoint.TValue;
            this.PointIndex = inputScanPoint.PointIndex;
            // Deep copy of both hits, so changing the copy leaves the source unchanged; both hits
            // must be VectorPoint or the cast throws.
            this.TheoHit = (VectorPoint)((VectorPoint)inputScanPoint.TheoHit).Clone();
            this.MeasHit = (VectorPoint)((VectorPoint)inputScanPoint.MeasHit).Clone();
        }


        /// <summary>
        /// Compare two scan points
        /// <para>Do that by point and vector</para>
        /// </summary>
        /// <param name="obj">Scan point</param>
        public int CompareTo(object obj)
        {
            if (obj is ScanPoint)
            {
                ScanPoint tmp = obj as ScanPoint;
                // Only equality is meaningful: any difference returns -1 in both directions, so
                // this cannot be used to sort. TValue is compared exactly and PointIndex is
                // ignored.
                if (tmp.HitType != HitType || tmp.TValue != TValue || ((VectorPoint)TheoHit).CompareTo(tmp.TheoHit) != 0 ||
                                        ((VectorPoint)MeasHit).CompareTo(tmp.MeasHit) != 0)
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// Convert a PCD command into a scan point
        /// </summary>
        /// <param name="cmd">Command</param>
        public bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd == null)
            {
                return false;
            }

            //By default, this class suposes the information is contained in a vector point command 
            HitType = ScanPointHitTypeEnum.Vector;

            PCDLRN.FeatCmd fcmd = cmd.FeatureCommand;
            if (fcmd != null)
            {
                //Get the point for this point ...
                PCDLRN.PointData hitData;

                //...theo...
                hitData = fcmd.GetHit(pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_THEO, PCDLRN.FDATA_COORDSYS.FDATA_PART, "", PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
                TheoHit.Point.X = hitData.X; TheoHit.Point.Y = hitData.Y; TheoHit.Point.Z = hitData.Z;

                //...direction of this point
                hitData = fcmd.GetHit(pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, PCDLRN.FDATA_COORDSYS.FDATA_PART, "", PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
                TheoHit.Vector.I = hitData.X; TheoHit.Vector.J = hitData.Y; TheoHit.Vector.K = hitData.Z;


                //...meas...
                hitData = fcmd.GetHit(pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_MEAS, PCDLRN.FDATA_COORDSYS.FDATA_PART, "", PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
                MeasHit.Point.X = hitData.X; MeasHit.Point.Y = hitData.Y; MeasHit.Point.Z = hitData.Z;
            }

            double tempT = 0.0;
            // If parsing fails, tempT stays 0 and TValue becomes 0; invariant culture expects '.'
            // as the decimal separator.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FTYPE_SCAN_T, pointIndex), System.Globalization.CultureInfo.InvariantCulture, out tempT);

            TValue = tempT;

            return true;
        }

        /// <summary>
        /// Convert scan point into PCD
        /// </summary>
        /// <param name="cmd">Command</param>
        public bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd == null)
            {
                return false;
            }

            PCDLRN.FeatCmd fcmd = cmd.FeatureCommand;
            if (fcmd != null)
            {
                // TValue is not written back, and the measured point is written as ball center
                // although it was read as centroid, so a read/write round trip may not give the
                // same data.
                fcmd.SetHit(pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_THEO, TheoHit.Point.X, TheoHit.Point.Y, TheoHit.Point.Z);
                fcmd.SetHit(pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, TheoHit.Vector.I, TheoHit.Vector.J, TheoHit.Vector.K);
                fcmd.SetHit(pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_BALLCENTER, PCDLRN.FDATA_DATASET.FDATA_MEAS, MeasHit.Point.X, MeasHit.Point.Y, MeasHit.Point.Z);
            }

            return true;
        }

        /// <summary>
        /// Clone a scan point
        /// </summary>
        /// <returns>Scan point clone</returns>
        public object Clone()
        {
            return new ScanPoint(this);
        }
    }
}

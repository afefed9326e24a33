/*
 * Maps a contact edge-point feature between a PC-DMIS Command and plain fields. fromPcdmisCommand
 * reads each field by ENUM_FIELD_TYPES through GetText or get_GetToggleValue and converts it, once
 * the AutoFeature base has read its own part. toPcdmisCommand writes the same fields back as
 * strings or toggle values after the base has written. The four surface vectors and the two
 * sample-hit lists are reference objects, so the copy constructor clones them instead of sharing
 * them. PermHits sets how many sample hits both conversion loops handle. CompareTo works as an
 * equality test returning 0 or -1, and CompareWithPatternTo shifts this feature by an offset,
 * compares it, then shifts it back.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using Interfaces;
    using PCDLRN;
    using System;
    using System.Collections.Generic;

    public class AutoEdgePoint : AutoFeature
    {
        /// <summary>
        /// Read from the SURFVEC, SURFVEC_MEAS, SURFVEC_TARG and REPORT_SURFVEC field groups;
        /// initialize gives each one a fresh Vector, so the accessors return an object before any
        /// command has been read.
        /// </summary>
        private IVector surfaceVector;
        private IVector surfaceVectorMeas;
        private IVector surfaceTargetVector;
        private IVector reportSurfaceVector;
        /// <summary>
        /// Number of sample hits; both conversion methods loop this many times and use command
        /// field indices 1 through PermHits.
        /// </summary>
        private int permHits;
        private MeasureOrderEnum measOrderType;
        private double indent;
        /// <summary>
        /// Stored inverted relative to the command toggle: toggle value 1 reads as false and any
        /// other value as true, while writing sends 2 for true and 1 for false.
        /// </summary>
        private bool autoOnError;
        private HitsType sampleHitsType;
        /// <summary>
        /// Parallel to sampleHitsType: entry i of each list describes the same sample hit, and both
        /// lists are filled and written in the same loop.
        /// </summary>
        private BasicHits sampleHits;
        private double depth;

        #region Public Accessors

        public IVector SurfaceVector
        {
            get { return this.surfaceVector;}
            set { this.surfaceVector = value;}
        }

        public IVector SurfaceVectorMeas
        {
            get { return this.surfaceVectorMeas; }
            set { this.surfaceVectorMeas = value; }
        }

        public IVector SurfaceTargetVector
        {
            get { return this.surfaceTargetVector; }
            set { this.surfaceTargetVector = value; }
        }
        public IVector ReportSurfaceVector
        {
            get { return this.reportSurfaceVector; }
            set { this.reportSurfaceVector = value; }
        }        
        public int PermHits
        {
            get { return this.permHits; }
            set { this.permHits = value; }
        }

        public MeasureOrderEnum MeasOrderType
        {
            get { return this.measOrderType; }
            set { this.measOrderType = value; }
        }

        public double Indent
        {
            get { return this.indent; }
            set { this.indent = value;}
        }

        public bool AutoOnError
        {
            get { return this.autoOnError; } 
            set { this.autoOnError = value;}
        }

        public HitsType SampleHitsType
        {
            get { return this.sampleHitsType; }
            set { this.sampleHitsType = value;}
        }

        public BasicHits SampleHits
        {
            get { return this.sampleHits; }
            set { this.sampleHits = value;}
        }

        public double Depth
        {
            get { return this.depth; }
            set { this.depth = value; }
        }

        public ThicknessTypeEnum EdgeThicknessType
        {
            get { return edgeThicknessType; }
            set { edgeThicknessType = value; }
        }
        private ThicknessTypeEnum edgeThicknessType = ThicknessTypeEnum.THICKNESS_NONE;

        /// <summary>
        /// A new list is built on every get, so a caller can change the returned list without
        /// affecting later reads.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE>() { OBTYPE.CONTACT_EDGE_POINT_FEATURE }; }
        }

        #endregion

        public AutoEdgePoint()
        {
            initialize();
        }

        public AutoEdgePoint(Command cmdPcdmis)
        {
            initialize();
            // initialize runs first so that fields not yet reached still hold default objects if
            // the read fails partway; the boolean result is discarded, so a command of another
            // type leaves the defaults in place.
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Copy Constructor
        /// </summary>
        public AutoEdgePoint(AutoEdgePoint inputEdgePoint) : 
            base(inputEdgePoint)
        {
            // Each vector is cast to Vector before Clone is called, so the source must hold Vector
            // instances; with any other IVector the cast yields null and the Clone call throws.
            this.SurfaceVector = (inputEdgePoint.SurfaceVector as Vector).Clone() as Vector;
            this.SurfaceVectorMeas = (inputEdgePoint.SurfaceVectorMeas as Vector).Clone() as Vector;
            this.SurfaceTargetVector = (inputEdgePoint.SurfaceTargetVector as Vector).Clone() as Vector;
            this.ReportSurfaceVector = (inputEdgePoint.ReportSurfaceVector as Vector).Clone() as Vector;
            this.PermHits = inputEdgePoint.PermHits;
            this.MeasOrderType = inputEdgePoint.MeasOrderType;
            this.Indent = inputEdgePoint.Indent;
            this.AutoOnError = inputEdgePoint.AutoOnError;
            this.SampleHitsType = inputEdgePoint.SampleHitsType.Clone() as HitsType;
            this.SampleHits = inputEdgePoint.SampleHits.Clone() as BasicHits;
            this.Depth = inputEdgePoint.Depth;
            this.EdgeThicknessType = inputEdgePoint.EdgeThicknessType;
        }

        /// <summary>
        /// Gives every reference field a fresh object; the copy constructor does not call it
        /// because it replaces each of these fields with a clone.
        /// </summary>
        private void initialize()
        {
            this.surfaceVector = new Vector();
            this.surfaceVectorMeas = new Vector();
            this.surfaceTargetVector = new Vector();
            this.reportSurfaceVector = new Vector();

            this.sampleHitsType = new HitsType();
            this.sampleHits = new BasicHits();
        }

        #region Public Methods

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            // Checked before the try block and before the base read, so a command of another type
            // returns false and leaves this object unchanged.
            if (cmdPcdmis.Type != OBTYPE.CONTACT_EDGE_POINT_FEATURE)
            {
                return false;
            }

            try
            {
                // Base fields are read first; if the base rejects the command, none of the
                // edge-point fields are changed.
                if (base.fromPcdmisCommand(cmdPcdmis) == false)
                {
                    return false;
                }

                this.SurfaceVector = new Vector(
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_I, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_J, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_K, 0))
                );
                this.SurfaceVectorMeas = new Vector(
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_I, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_J, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_K, 0))
                    );
                this.SurfaceTargetVector = new Vector(
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_TARG_I, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_TARG_J, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_TARG_K, 0))
                    );
                this.ReportSurfaceVector = new Vector(
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORT_SURFVEC_I, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORT_SURFVEC_J, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORT_SURFVEC_K, 0))
                    );

                this.MeasOrderType = (MeasureOrderEnum) cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.MEASURE_ORDER_TYPE, 0);
                this.Depth = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_DEPTH, 0));
                this.PermHits = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PERM_HITS, 0));
                // Indent is read from field index 1, while the other scalar fields here use index
                // 0; toPcdmisCommand writes it back to index 1 as well.
                this.Indent = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_INDENT, 1));

                // For example, toggle 2 gives AutoOnError true, and toPcdmisCommand writes that
                // back as 2.
                this.AutoOnError = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE, 0) == 1 ? false : true;
                this.Spacer = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_SPACER, 0));
                this.EdgeThicknessType = (ThicknessTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.THICKNESS_TYPE_EDGE, 0);

                // Both lists are emptied before refilling, so reading a command twice does not
                // append duplicate hits.
                this.SampleHitsType.Clear();
                this.SampleHits.Clear();
                // With PermHits 3, sample entries are read from field indices 1, 2 and 3. A
                // PermHits above short.MaxValue makes Convert.ToInt16 throw, which ends in a false
                // return.
                for (short i = 0; i < Convert.ToInt16(this.PermHits); i++)
                {
                    this.SampleHitsType.Add(cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1));
                    this.SampleHits.Add(new BasicHit(
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, i + 1))
                        ));
                }
            }
            catch (Exception)
            {
                // Any exception from the command calls or the conversions lands here. Fields
                // assigned before the failure keep their new values, so the object can be partly
                // updated when false is returned.
                return false;

            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                // Edge-point fields are written only after the base has written its own fields
                // successfully.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    cmdPcdmis.PutText(this.SurfaceVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_I, 0);
                    cmdPcdmis.PutText(this.SurfaceVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_J, 0);
                    cmdPcdmis.PutText(this.SurfaceVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_K, 0);
                    cmdPcdmis.PutText(this.SurfaceVectorMeas.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_I, 0);
                    cmdPcdmis.PutText(this.SurfaceVectorMeas.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_J, 0);
                    cmdPcdmis.PutText(this.SurfaceVectorMeas.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_K, 0);
                    cmdPcdmis.PutText(this.SurfaceTargetVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_TARG_I, 0);
                    cmdPcdmis.PutText(this.SurfaceTargetVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_TARG_J, 0);
                    cmdPcdmis.PutText(this.SurfaceTargetVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_TARG_K, 0);
                    cmdPcdmis.PutText(this.ReportSurfaceVector.I.ToString(), ENUM_FIELD_TYPES.REPORT_SURFVEC_I, 0);
                    cmdPcdmis.PutText(this.ReportSurfaceVector.J.ToString(), ENUM_FIELD_TYPES.REPORT_SURFVEC_J, 0);
                    cmdPcdmis.PutText(this.ReportSurfaceVector.K.ToString(), ENUM_FIELD_TYPES.REPORT_SURFVEC_K, 0);

                    // Enum values are written as their integer toggle index, the same number that
                    // fromPcdmisCommand casts back to the enum.
                    cmdPcdmis.SetToggleString((int)this.MeasOrderType, ENUM_FIELD_TYPES.MEASURE_ORDER_TYPE, 0);
                    cmdPcdmis.PutText(this.Depth.ToString(), ENUM_FIELD_TYPES.F_DEPTH, 0);
                    cmdPcdmis.PutText(this.PermHits.ToString(), ENUM_FIELD_TYPES.PERM_HITS, 0);
                    cmdPcdmis.PutText(this.Indent.ToString(), ENUM_FIELD_TYPES.F_INDENT, 1);
                    cmdPcdmis.SetToggleString(AutoOnError ? 2 : 1, ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE, 0);
                    cmdPcdmis.PutText(this.Spacer.ToString(), ENUM_FIELD_TYPES.F_SPACER, 0);
                    cmdPcdmis.SetToggleString((int)this.EdgeThicknessType, ENUM_FIELD_TYPES.THICKNESS_TYPE_EDGE, 0);

                    // Both sample lists must hold at least PermHits entries; a shorter list throws
                    // on indexing, and the method returns false after the earlier fields have
                    // already been written. The measured hit vector is not written in this loop.
                    for (short i = 0; i < Convert.ToInt16(this.PermHits); i++)
                    {
                        cmdPcdmis.SetToggleString(this.SampleHitsType[i], ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Point.X.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Point.Y.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Point.Z.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Vector.I.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Vector.J.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Vector.K.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].MeasHit.Point.X.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].MeasHit.Point.Y.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, i + 1);
                        cmdPcdmis.PutText(this.SampleHits[i].MeasHit.Point.Z.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, i + 1);
                    }
                }
            }
            catch (Exception)
            {
                return false;

            }
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The boolean returned by toPcdmisCommand is not checked; the added command is
            // returned either way.
            Command cmd = partProgram.Commands.Add(OBTYPE.CONTACT_EDGE_POINT_FEATURE, true);
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
                return cmd;
            }
            return null;
        }

        public override int CompareTo(object obj)
        {
            // Any object that is not an AutoEdgePoint, including null, gives -1. The method only
            // tells equal (0) from not equal (-1), so it provides no ordering.
            if (!(obj is AutoEdgePoint))
            {
                return -1;
            }

            AutoEdgePoint inputEdgePoint = obj as AutoEdgePoint;

            // Base fields are compared first; the first mismatch returns -1 without checking the
            // rest.
            if (base.CompareTo(obj as AutoFeature) != 0)
            {
                return -1;
            }

            if ((this.surfaceVector as Vector).CompareTo(inputEdgePoint.surfaceVector) != 0)
            {
                return -1;
            }

            if ((this.SurfaceVectorMeas as Vector).CompareTo(inputEdgePoint.SurfaceVectorMeas) != 0)
            {
                return -1;
            }

            if ((this.reportSurfaceVector as Vector).CompareTo(inputEdgePoint.reportSurfaceVector) != 0)
            {
                return -1;
            }

            if (this.permHits != inputEdgePoint.permHits)
            {
                return -1;
            }

            if (this.measOrderType != inputEdgePoint.measOrderType)
            {
                return -1;
            }

            if (this.autoOnError != inputEdgePoint.autoOnError)
            {
                return -1;
            }

            // Depth uses a 1e-05 tolerance. For example, 2.0 and 2.000004 differ by 4e-06 and
            // count as equal, while 2.0 and 2.00002 do not.
            if (Math.Abs(this.depth - inputEdgePoint.depth) > 1e-05)
            {
                return -1;
            }

            // Hit types and hits are compared through their own CompareTo methods, and any
            // non-zero result counts as a mismatch.
            if (this.sampleHitsType.CompareTo(inputEdgePoint.SampleHitsType) != 0)
            {
                return -1;
            }

            if (this.SampleHits.CompareTo(inputEdgePoint.SampleHits) != 0)
            {
                return -1;
            }

            if (this.EdgeThicknessType != inputEdgePoint.EdgeThicknessType)
            {
                return -1;
            }

            return 0;
        }
        /// <summary>
        /// The base data is shifted first, then the theoretical and measured points of every
        /// BasicHits and SampleHits entry move by (x, y, z); the vectors stay unchanged. For
        /// example, an offset of (1, 0, -2) moves a theoretical point (10, 5, 3) to (11, 5, 1).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);
            for (int i = 0; i < this.BasicHits.Count; i++)
            {
                this.BasicHits[i].TheoHit.Point.X += x;
                this.BasicHits[i].TheoHit.Point.Y += y;
                this.BasicHits[i].TheoHit.Point.Z += z;
                this.BasicHits[i].MeasHit.Point.X += x;
                this.BasicHits[i].MeasHit.Point.Y += y;
                this.BasicHits[i].MeasHit.Point.Z += z;
            }

            for (int i = 0; i < this.SampleHits.Count; i++)
            {
                this.SampleHits[i].TheoHit.Point.X += x;
                this.SampleHits[i].TheoHit.Point.Y += y;
                this.SampleHits[i].TheoHit.Point.Z += z;
                this.SampleHits[i].MeasHit.Point.X += x;
                this.SampleHits[i].MeasHit.Point.Y += y;
                this.SampleHits[i].MeasHit.Point.Z += z;
            }

        }
        /// <summary>
        /// This object is shifted in place and shifted back after the call, so repeating the call
        /// does not add the offset again.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // The offset is applied to this feature, not to obj, so obj is compared against this
            // feature moved by (x, y, z).
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        public override object Clone()
        {
            // Copies through the copy constructor, which clones the surface vectors and the sample
            // lists instead of sharing them.
            return new AutoEdgePoint(this);
        }
        #endregion

    }
}

/*
 * Maps a contact line feature of a PC-DMIS part program to and from a plain object, and adds a
 * small list of ints with value equality and copying. AutoLine keeps three sets of start point,
 * surface vector and edge vector, filled from the THEO, MEAS and TARG fields. It also keeps
 * bounds, a report vector, hit counts, depth, two indents, a sample method and an edge thickness
 * type. fromPcdmisCommand and toPcdmisCommand each handle the hit count first, then hand over to
 * the AutoFeature base, then move the line fields. They touch the selected strategy last, and only
 * when it is set and the line fields went through without an exception. CreateCommand adds a new
 * line command and fills it through toPcdmisCommand, while CompareTo, CompareWithPatternTo and
 * Clone give equality, offset-shifted equality and deep copies built on the copy constructor.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using static RalraNor.PcdmisAutomationHelper.ClassLibrary.Vector;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// List of ints that also implements ICloneable and IComparable; its comparison works as an
    /// equality test rather than an ordering.
    /// </summary>
    public class HitsType : List<int>, ICloneable, IComparable
    {

        #region Interface IComparable

        /// <summary>
        /// Returns 0 only when obj is a HitsType with the same count and the same value at every
        /// index, and -1 in every other case, including null or another type; it never returns 1.
        /// For example [1,2,3] against [1,2,3] gives 0, while against [1,2] or [1,2,4] it gives -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is HitsType b))
            {
                return -1;
            }

            if (this.Count != b.Count)
            {
                return -1;
            }

            for (int i = 0; i < b.Count; i++)
            {
                if (this[i] != b[i])
                {
                    return - 1;
                }
            }

            return 0;
        }

        #endregion

        #region Interface ICloneable

        /// <summary>
        /// Builds a new HitsType and adds each value in order; since the elements are ints, the
        /// copy shares nothing with this list and later changes to either do not show in the other.
        /// </summary>
        public object Clone()
        {
            HitsType rson = new HitsType();

            foreach (int val in this)
            {
                rson.Add(val);
            }

            return rson;
        }

        #endregion
    }

    /// <summary>
    /// Line feature holding theoretical, measured and target geometry; the base AutoFeature
    /// supplies shared members such as TheoPoint, TargetPoint, BasicHitsNum and SelectedStrategy,
    /// which the constructors and conversions here set or use.
    /// </summary>
    public class AutoLine : AutoFeature
    {
        #region Private Attributes

        /// <summary>
        /// Theoretical group: start point with its direction, surface vector, edge vector and
        /// length, read from and written to the THEO_S*, THEO_I/J/K, SURFVEC_*, EDGEVEC_THEO_* and
        /// THEO_LENGTH fields.
        /// </summary>
        IVectorPoint theoStartPoint;
        IVector surfaceTheoVector;
        IVector edgeTheoVector;
        double theoLength;

        /// <summary>
        /// Measured group, read from the MEAS_* and *_MEAS_* fields; CompareTo does not look at any
        /// field of this group.
        /// </summary>
        IVectorPoint measStartPoint;
        IVector surfaceMeasVector;
        IVector edgeMeasVector;
        double measLength;

        /// <summary>
        /// Target group from the TARG_* and *_TARG_* fields; unlike the other two groups it has no
        /// length.
        /// </summary>
        IVectorPoint targetStartPoint;
        IVector surfaceTargetVector;
        IVector edgeTargetVector;

        /// <summary>
        /// isBounded maps to the BOUND_TYPE toggle: when read, 1 means false and any other value
        /// means true, and true is written back as 2.
        /// </summary>
        bool isBounded;
        IVector reportSurfaceVector;
        int hitsNum;
        double depth;
        int permHits;
        /// <summary>
        /// Holds the values of F_INDENT indices 1 and 2 at list positions 0 and 1.
        /// </summary>
        List<double> indents;
        SampleMethodEnum sampleMethod;
        ThicknessTypeEnum thickNessTypeEdge;

        #endregion

        #region Public Properties

        public IVectorPoint TheoStartPoint
        {
            get { return this.theoStartPoint; }
            set { this.theoStartPoint = value; }
        }

        public IVector SurfaceTheoVector
        {
            get { return this.surfaceTheoVector; }
            set { this.surfaceTheoVector = value; }
        }

        public IVector EdgeTheoVector
        {
            get { return this.edgeTheoVector; }
            set { this.edgeTheoVector = value; }
        }

        public double TheoLength
        {
            get { return this.theoLength; }
            set { this.theoLength = value; }
        }

        public IVectorPoint MeasStartPoint
        {
            get { return this.measStartPoint; }
            set { this.measStartPoint = value; }
        }

        public IVector SurfaceMeasVector
        {
            get { return this.surfaceMeasVector; }
            set { this.surfaceMeasVector = value; }
        }

        public IVector EdgeMeasVector
        {
            get { return this.edgeMeasVector; }
            set { this.edgeMeasVector = value; }
        }
        public double MeasLength
        {
            get { return this.measLength; }
            set { this.measLength = value; }
        }

        public IVectorPoint TargetStartPoint
        {
            get { return this.targetStartPoint; }
            set { this.targetStartPoint = value; }
        }

        public IVector SurfaceTargetVector
        {
            get { return this.surfaceTargetVector; }
            set { this.surfaceTargetVector = value; }
        }

        public IVector EdgeTargetVector
        {
            get { return this.edgeTargetVector; }
            set { this.edgeTargetVector = value; }
        }

        public bool IsBounded
        {
            get { return this.isBounded; }
            set { this.isBounded = value; }
        }

        public IVector ReportSurfaceVector
        {
            get { return this.reportSurfaceVector; }
            set { this.reportSurfaceVector = value; }
        }

        /// <summary>
        /// Setting HitsNum also sets the base BasicHitsNum to the same value, so the two stay equal
        /// when changed through this property; assigning the field hitsNum directly, as initialize
        /// and the copy constructor do, leaves BasicHitsNum alone.
        /// </summary>
        public int HitsNum
        {
            get { return this.hitsNum; }
            set { this.hitsNum = value; this.BasicHitsNum = value; }
        }

        public int PermHits
        {
            get { return permHits; }
            set { permHits = value; }
        }

        public double Depth
        {
            get { return this.depth; }
            set { this.depth = value; }
        }

        /// <summary>
        /// The setter stores the given list itself, not a copy, so later changes by the caller show
        /// in this feature; toPcdmisCommand, CompareTo and the copy constructor read its Count or
        /// items, so they need a non-null list.
        /// </summary>
        public List<double> Indents
        {
            get { return indents; }
            set { this.indents = value; }
        }

        public SampleMethodEnum SampleMethod
        {
            get { return this.sampleMethod; }
            set { this.sampleMethod = value; }
        }

        public ThicknessTypeEnum ThicknessTypeEdge
        {
            get { return this.thickNessTypeEdge; }
            set { this.thickNessTypeEdge = value; }
        }
        #endregion

        #region Private Methods

        #endregion

        #region Constructors / Initializers

        /// <summary>
        /// Leaves the base TheoPoint and TargetPoint null and all line fields at the defaults from
        /// initialize.
        /// </summary>
        public AutoLine()
        {
            this.TheoPoint = null;
            this.TargetPoint = null;

            initialize();
        }

        /// <summary>
        /// The result of fromPcdmisCommand is not checked, so a command of another type, or one
        /// that fails to parse, leaves the defaults from initialize plus any fields assigned before
        /// the failure. TheoPoint and TargetPoint are set to null after the read, so whatever the
        /// base read put there does not stay.
        /// </summary>
        public AutoLine(Command cmdPcdmis)
        {
            initialize();
            fromPcdmisCommand(cmdPcdmis);

            this.TheoPoint = null;
            this.TargetPoint = null;
        }

        /// <summary>
        /// Deep copy: each point and vector is cloned and the indents are copied value by value, so
        /// the new line shares no geometry or indent list with inputLine. The casts need every
        /// point and vector of inputLine to be a VectorPoint or Vector; any other implementation,
        /// or a null, makes the cast yield null and the Clone call throw.
        /// </summary>
        public AutoLine(AutoLine inputLine) : base(inputLine)
        {
            this.TheoPoint = null;
            this.TargetPoint = null;

            this.theoStartPoint = (inputLine.TheoStartPoint as VectorPoint).Clone() as VectorPoint;
            this.surfaceTheoVector = (inputLine.SurfaceTheoVector as Vector).Clone() as Vector;
            this.edgeTheoVector = (inputLine.EdgeTheoVector as Vector).Clone() as Vector;
            this.TheoLength = inputLine.TheoLength;

            this.measStartPoint = (inputLine.MeasStartPoint as VectorPoint).Clone() as VectorPoint;
            this.surfaceMeasVector = (inputLine.SurfaceMeasVector as Vector).Clone() as Vector;
            this.edgeMeasVector = (inputLine.EdgeMeasVector as Vector).Clone() as Vector;
            this.MeasLength = inputLine.MeasLength;

            this.targetStartPoint = (inputLine.TargetStartPoint as VectorPoint).Clone() as VectorPoint;
            this.surfaceTargetVector = (inputLine.SurfaceTargetVector as Vector).Clone() as Vector;
            this.edgeTargetVector = (inputLine.EdgeTargetVector as Vector).Clone() as Vector;

            this.isBounded = inputLine.IsBounded;
            this.reportSurfaceVector = (inputLine.ReportSurfaceVector as Vector).Clone() as Vector;
            // hitsNum is copied through the field, not the HitsNum setter, so BasicHitsNum here
            // comes only from the base copy.
            this.hitsNum = inputLine.HitsNum;
            this.depth = inputLine.Depth;

            this.indents = new List<double>();
            foreach (double indent in inputLine.Indents)
            {
                this.indents.Add(indent);
            }

            this.sampleMethod = inputLine.SampleMethod;
            this.thickNessTypeEdge = inputLine.ThicknessTypeEdge;
            this.permHits = inputLine.PermHits;


        }

        /// <summary>
        /// Gives every line field a fresh object or a zero value, so a new line holds no null
        /// geometry: zero lengths, not bounded, no hits, zero depth, empty indents, SAMPLE_HITS and
        /// THICKNESS_NONE.
        /// </summary>
        void initialize()
        {
            this.theoStartPoint = new VectorPoint();
            this.surfaceTheoVector = new Vector();
            this.edgeTheoVector = new Vector();
            this.theoLength = 0.0;

            this.measStartPoint = new VectorPoint();
            this.surfaceMeasVector = new Vector();
            this.edgeMeasVector = new Vector();
            this.measLength = 0.0;

            this.targetStartPoint = new VectorPoint();
            this.surfaceTargetVector = new Vector();
            this.edgeTargetVector = new Vector();

            isBounded = false;
            reportSurfaceVector = new Vector();
            hitsNum = 0;
            depth = 0;
            indents = new List<double>();
            sampleMethod = SampleMethodEnum.SAMPLE_HITS;
            this.thickNessTypeEdge = ThicknessTypeEnum.THICKNESS_NONE;
            permHits = 0;
        }

        #endregion

        #region AutoFeature Implementation
        /// <summary>
        /// A new list is built on each read and holds only CONTACT_LINE_FEATURE.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.CONTACT_LINE_FEATURE };
            }
        }

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != PCDLRN.OBTYPE.CONTACT_LINE_FEATURE)
            {
                return false;
            }

            try
            {
                // The hit count goes through the HitsNum setter before the base read, so
                // BasicHitsNum is already set when base.fromPcdmisCommand runs; a base failure
                // then returns false with the hits already changed.
                this.HitsNum = Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0));
                // for LINE the BasicHits and Hits are the same
                this.BasicHitsNum = hitsNum;

                if (base.fromPcdmisCommand(cmdPcdmis) == false)
                {
                    return false;
                }

                // A VectorPoint takes the three start coordinates followed by the three direction
                // components, all at index 0; MEAS and TARG below use the same six-value order.
                this.TheoStartPoint = new VectorPoint(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SX, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SY, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SZ, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_K, 0))
                );
                this.SurfaceTheoVector = new Vector(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_K, 0)));
                this.EdgeTheoVector = new Vector(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_THEO_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_THEO_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_THEO_K, 0)));
                this.TheoLength = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0));

                this.MeasStartPoint = new VectorPoint(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SX, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SY, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SZ, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_K, 0))
                );
                this.SurfaceMeasVector = new Vector(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_MEAS_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_MEAS_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_MEAS_K, 0)));
                this.EdgeMeasVector = new Vector(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_MEAS_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_MEAS_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_MEAS_K, 0)));
                this.MeasLength = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0));

                this.TargetStartPoint = new VectorPoint(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARG_SX, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARG_SY, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARG_SZ, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARG_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARG_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARG_K, 0))
                );
                this.SurfaceTargetVector = new Vector(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_TARG_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_TARG_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_TARG_K, 0)));
                this.EdgeTargetVector = new Vector(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_TARG_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_TARG_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_TARG_K, 0)));

                // Toggle value 1 gives false and every other value gives true; for example 2 gives
                // a bounded line, matching the 2 that toPcdmisCommand writes for true.
                this.IsBounded = cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.BOUND_TYPE, 0) == 1 ? false : true;
                // The toggle integer is cast straight to the enum, and toPcdmisCommand writes
                // (int)ThicknessTypeEdge back, so the same number goes out that came in.
                this.ThicknessTypeEdge = (ThicknessTypeEnum)cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.THICKNESS_TYPE_EDGE, 0);
                this.ReportSurfaceVector = new Vector(
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.REPORT_SURFVEC_I, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.REPORT_SURFVEC_J, 0)),
                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.REPORT_SURFVEC_K, 0)));
                this.Depth = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_DEPTH, 0));

                // Indices 1 and 2 of the indent field hold the two indents. They go into a new
                // list, so repeated reads of a command do not grow it.
                this.Indents = new List<double>();
                this.Indents.Add(Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_INDENT, 1)));
                this.Indents.Add(Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_INDENT, 2)));

                // The same direct cast as the thickness type is used here; PermHits below goes
                // through Convert.ToInt32, so unlike HitsNum it accepts values beyond the Int16
                // range.
                this.SampleMethod = (SampleMethodEnum)cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                this.PermHits = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PERM_HITS, 0));

            }
            catch (Exception)
            {
                return false;
            }
            // The strategy is read only after all line fields succeeded, and its result is not
            // checked. It runs outside the try, so an exception from it reaches the caller.
            if (this.SelectedStrategy != null)
                this.SelectedStrategy.fromPcdmisCommand(cmdPcdmis);
            return true;
        }

        /// <summary>
        /// Writes this object into an existing command and returns true when the base write
        /// succeeded and no exception occurred. Numbers go out through ToString in the current
        /// culture. An exception part way through leaves the fields written so far in the command
        /// and returns false.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                // The hit count is written before the base write, so it stays in the command even
                // when the base write fails.
                cmdPcdmis.PutText(this.hitsNum.ToString(), PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0);
                // The line-specific fields are written only if the base write succeeds. When it
                // fails, the method returns false without writing the strategy.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    // Each field that fromPcdmisCommand reads is written here with the same field
                    // type and index, in the same groups and order: theoretical, measured, target,
                    // then settings.
                    cmdPcdmis.PutText(this.theoStartPoint.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SX, 0);
                    cmdPcdmis.PutText(this.theoStartPoint.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SY, 0);
                    cmdPcdmis.PutText(this.theoStartPoint.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SZ, 0);
                    cmdPcdmis.PutText(this.theoStartPoint.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_I, 0);
                    cmdPcdmis.PutText(this.theoStartPoint.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_J, 0);
                    cmdPcdmis.PutText(this.theoStartPoint.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_K, 0);
                    cmdPcdmis.PutText(this.SurfaceTheoVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_I, 0);
                    cmdPcdmis.PutText(this.SurfaceTheoVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_J, 0);
                    cmdPcdmis.PutText(this.SurfaceTheoVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_K, 0);
                    cmdPcdmis.PutText(this.EdgeTheoVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_THEO_I, 0);
                    cmdPcdmis.PutText(this.EdgeTheoVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_THEO_J, 0);
                    cmdPcdmis.PutText(this.EdgeTheoVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_THEO_K, 0);
                    cmdPcdmis.PutText(this.TheoLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0);

                    cmdPcdmis.PutText(this.measStartPoint.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SX, 0);
                    cmdPcdmis.PutText(this.measStartPoint.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SY, 0);
                    cmdPcdmis.PutText(this.measStartPoint.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SZ, 0);
                    cmdPcdmis.PutText(this.measStartPoint.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_I, 0);
                    cmdPcdmis.PutText(this.measStartPoint.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_J, 0);
                    cmdPcdmis.PutText(this.measStartPoint.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_K, 0);
                    cmdPcdmis.PutText(this.SurfaceMeasVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_MEAS_I, 0);
                    cmdPcdmis.PutText(this.SurfaceMeasVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_MEAS_J, 0);
                    cmdPcdmis.PutText(this.SurfaceMeasVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_MEAS_K, 0);
                    cmdPcdmis.PutText(this.EdgeMeasVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_MEAS_I, 0);
                    cmdPcdmis.PutText(this.EdgeMeasVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_MEAS_J, 0);
                    cmdPcdmis.PutText(this.EdgeMeasVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_MEAS_K, 0);
                    cmdPcdmis.PutText(this.MeasLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0);

                    cmdPcdmis.PutText(this.TargetStartPoint.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARG_SX, 0);
                    cmdPcdmis.PutText(this.TargetStartPoint.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARG_SY, 0);
                    cmdPcdmis.PutText(this.TargetStartPoint.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARG_SZ, 0);
                    cmdPcdmis.PutText(this.TargetStartPoint.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARG_I, 0);
                    cmdPcdmis.PutText(this.TargetStartPoint.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARG_J, 0);
                    cmdPcdmis.PutText(this.TargetStartPoint.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARG_K, 0);
                    cmdPcdmis.PutText(this.SurfaceTargetVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_TARG_I, 0);
                    cmdPcdmis.PutText(this.SurfaceTargetVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_TARG_J, 0);
                    cmdPcdmis.PutText(this.SurfaceTargetVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_TARG_K, 0);
                    cmdPcdmis.PutText(this.EdgeTargetVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_TARG_I, 0);
                    cmdPcdmis.PutText(this.EdgeTargetVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_TARG_J, 0);
                    cmdPcdmis.PutText(this.EdgeTargetVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.EDGEVEC_TARG_K, 0);

                    // Writes 2 for bounded and 1 for not bounded, the pair that fromPcdmisCommand
                    // reads back to the same bool.
                    cmdPcdmis.SetToggleString(this.IsBounded ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.BOUND_TYPE, 0);
                    cmdPcdmis.SetToggleString((int)this.ThicknessTypeEdge, PCDLRN.ENUM_FIELD_TYPES.THICKNESS_TYPE_EDGE, 0);
                    cmdPcdmis.PutText(this.ReportSurfaceVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.REPORT_SURFVEC_I, 0);
                    cmdPcdmis.PutText(this.ReportSurfaceVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.REPORT_SURFVEC_J, 0);
                    cmdPcdmis.PutText(this.ReportSurfaceVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.REPORT_SURFVEC_K, 0);

                    cmdPcdmis.PutText(this.Depth.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_DEPTH, 0);

                    // Only the indents present are written: an empty list writes none, a list of
                    // one writes F_INDENT index 1 only, and entries past the second are ignored,
                    // so unwritten slots keep whatever the command already held.
                    if (this.Indents.Count > 0)
                        cmdPcdmis.PutText(this.Indents[0].ToString(), PCDLRN.ENUM_FIELD_TYPES.F_INDENT, 1);
                    if (this.Indents.Count > 1)
                        cmdPcdmis.PutText(this.Indents[1].ToString(), PCDLRN.ENUM_FIELD_TYPES.F_INDENT, 2);


                    cmdPcdmis.SetToggleString((int)this.SampleMethod, PCDLRN.ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                    cmdPcdmis.PutText(this.PermHits.ToString(), ENUM_FIELD_TYPES.PERM_HITS, 0);
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }
            // As in fromPcdmisCommand, the strategy is written only after a full line write, its
            // result is ignored, and exceptions from it are not caught here.
            if (this.SelectedStrategy != null)
                this.SelectedStrategy.toPcdmisCommand(ref cmdPcdmis);
            return true;
        }

        /// <summary>
        /// Adds a new contact line command to the part program and fills it from this object. The
        /// result of toPcdmisCommand is not checked, so a partly written command is still returned,
        /// and null comes back only when Commands.Add gives null.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            Command cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONTACT_LINE_FEATURE, true);
            if (cmdPcdmis != null)
            {
                toPcdmisCommand(ref cmdPcdmis);
                return cmdPcdmis;
            }

            return null;
        }


        #region IComparable Implementation
        /// <summary>
        /// Returns 0 when the base comparison and every theoretical, target and setting field
        /// listed below match, else -1; it never returns 1. Measured fields, MeasLength and
        /// PermHits are not part of the comparison. TheoLength and Depth must match exactly, while
        /// indents match within 0.00001.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoFeature)
            {
                AutoLine line = obj as AutoLine;
                if(base.CompareTo(obj as AutoFeature) != 0 ||
                    (this.theoStartPoint as VectorPoint).CompareTo(line.theoStartPoint) != 0 ||
                    (this.surfaceTheoVector as Vector).CompareTo(line.SurfaceTheoVector) != 0 ||
                    (this.edgeTheoVector as Vector).CompareTo(line.EdgeTheoVector) != 0 ||
                    this.theoLength != line.TheoLength ||
                    (this.targetStartPoint as VectorPoint).CompareTo(line.TargetStartPoint) != 0 ||
                    (this.surfaceTargetVector as Vector).CompareTo(line.SurfaceTargetVector) != 0 ||
                    (this.edgeTargetVector as Vector).CompareTo(line.EdgeTargetVector) != 0 ||
                    this.isBounded != line.IsBounded ||
                    (this.reportSurfaceVector as Vector).CompareTo(line.ReportSurfaceVector) != 0 ||
                    this.hitsNum != line.HitsNum ||
                    this.depth != line.Depth ||
                    this.indents.Count != line.Indents.Count ||
                    this.sampleMethod != line.SampleMethod ||
                    this.thickNessTypeEdge != line.ThicknessTypeEdge)
                {
                    return -1;
                }

                // The counts are already equal here, so both lists can be indexed together. For
                // example indents of 1.000004 and 1.000010 differ by 0.000006, within 0.00001, and
                // count as equal; 1.0 and 1.00002 do not.
                for (int i = 0; i < indents.Count; i++)
                {
                    if (Math.Abs(indents[i] - line.Indents[i]) > 0.00001)
                    {
                        return -1;
                    }
                }
                return 0;
            }
            return -1;
        }
        #endregion

        #region AutoFeature Overrides
        /// <summary>
        /// Moves the feature by (x, y, z): the base fields first, then the X, Y and Z of the
        /// theoretical and target start points. Directions, vectors, lengths and the measured start
        /// point are not moved. For example an offset of (10, 0, -5) takes a theoretical start of
        /// (1, 2, 3) to (11, 2, -2).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);

            theoStartPoint.Point.X += x; theoStartPoint.Point.Y += y; theoStartPoint.Point.Z += z;
            targetStartPoint.Point.X += x; targetStartPoint.Point.Y += y; targetStartPoint.Point.Z += z;
        }

        /// <summary>
        /// Compares this feature, shifted by (x, y, z), with obj; obj itself is not shifted.
        /// </summary>
        public override int CompareWithPatternTo(Object obj, double x, double y, double z)
        {
            // This shifts this feature in place before comparing and shifts it back afterwards,
            // so the offset does not stay applied after the call.
            this.updateWithOffset(x, y, z);
            try
            {
                return this.CompareTo(obj);
            }
            finally
            {
                // The finally block undoes the shift even when CompareTo throws. Adding and then
                // subtracting the same offset in doubles can leave a rounding difference in the
                // last bits of a coordinate.
                this.updateWithOffset(-x, -y, -z);
            }
        }
        #endregion
        #endregion
        #region ICloneable Implementation

        /// <summary>
        /// Returns a deep copy through the copy constructor, so it has the same need for every
        /// point and vector to be a VectorPoint or Vector.
        /// </summary>
        override public object Clone()
        {
            return new AutoLine(this);
        }
        #endregion
    }
}

/*
 * Maps a PC-DMIS constructed-ellipse command to and from an object that holds the ellipse's
 * construction type, theoretical and measured axis lengths, theoretical and measured angle
 * vectors, and in/out toggle. FromPcdmisCommand takes the type from the command's OBTYPE and
 * attaches a best-fit method for the two best-fit kinds. It then lets ConstructedFeature read the
 * shared fields and parses the ellipse fields with the invariant culture. CreateCommand adds a
 * command of the matching OBTYPE to a part program and fills it through ToPcdmisCommand, which
 * writes the same fields back. Clone and CompareTo rely on the copy constructor and a
 * field-by-field tolerance check added on top of the base class's checks.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedEllipse : ConstructedFeature
    {

        #region ----- Enums -----
        /// <summary>
        /// Decides which OBTYPE CreateCommand adds. It starts as CONST_BFRE_ELLIPSE through the
        /// field initializer, and initialize does not reset it.
        /// </summary>
        public Enum.ConstructedEllipseTypeEnum Type
        {
            get { return this.type; }
            set { this.type = value; }
        }
        #endregion ----- Enums -----

        #region ------------ Properties -------------

        public double TheoMajorAxis
        {
            get { return this.theoMajorAxis; }
            set { this.theoMajorAxis = value; }
        }

        public double TheoMinorAxis
        {
            get { return this.theoMinorAxis; }
            set { this.theoMinorAxis = value; }
        }

        public double MeasMajorAxis
        {
            get { return this.measMajorAxis; }
            set { this.measMajorAxis = value; }
        }

        public double MeasMinorAxis
        {
            get { return this.measMinorAxis; }
            set { this.measMinorAxis = value; }
        }

        /// <summary>
        /// Holds the IJK direction taken from the FIELD_VECTOR_IJK fields; the copy constructor and
        /// CompareTo cast it to Features.Vector.
        /// </summary>
        public Interfaces.IVector AngleVector
        {
            get { return this.angleVector; }
            set { this.angleVector = value; }
        }

        public Interfaces.IVector MeasAngleVector
        {
            get { return this.measAngleVector; }
            set { this.measAngleVector = value; }
        }

        public InOutTypeEnum InOutType
        {
            get { return this.inOutType; }
            set { this.inOutType = value; }
        }
        /// <summary>
        /// A new list is built on every get, so a caller that changes the returned list has no
        /// effect on later calls. ToPcdmisCommand uses this list to refuse any command that is not
        /// one of these six ellipse kinds.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                List<OBTYPE> list = new List<OBTYPE>();
                list.Add(OBTYPE.CONST_BFRE_ELLIPSE);
                list.Add(OBTYPE.CONST_BF_ELLIPSE);
                list.Add(OBTYPE.CONST_PROJ_ELLIPSE);
                list.Add(OBTYPE.CONST_REV_ELLIPSE);
                list.Add(OBTYPE.CONST_CAST_ELLIPSE);
                list.Add(OBTYPE.CONST_INT_ELLIPSE);
                return list;
            }
        }
        #endregion -------------------------------

        #region ------------- Constructors ----------

        public ConstructedEllipse()
            : base()
        {
            initialize();
        }
        /// <summary>
        /// Starts from initialize's defaults, so a vector whose text fails to parse keeps a defined
        /// value. The bool from FromPcdmisCommand is discarded, so an unsupported command yields an
        /// object that still holds those defaults.
        /// </summary>
        public ConstructedEllipse(Command cmd)
            : base()
        {
            initialize();
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The vectors are cloned, so later edits to the copy's vectors do not reach the source. A
        /// null source vector leaves the copy's vector null, because this path does not run
        /// initialize.
        /// </summary>
        public ConstructedEllipse(ConstructedEllipse feature)
            : base(feature)
        {
            this.Type = feature.Type;
            this.MeasMajorAxis = feature.MeasMajorAxis;
            this.MeasMinorAxis = feature.MeasMinorAxis;
            this.TheoMajorAxis = feature.TheoMajorAxis;
            this.TheoMinorAxis = feature.TheoMinorAxis;
            this.InOutType = feature.InOutType;
            if (feature.AngleVector is not null)
            {
                this.AngleVector = (Features.Vector)(feature.AngleVector as Features.Vector).Clone();
            }
            if (feature.MeasAngleVector is not null)
            {
                this.MeasAngleVector = (Features.Vector)(feature.MeasAngleVector as Features.Vector).Clone();
            }
        }
        #endregion --------------------------------

        #region -------- Variables --------
        Enum.ConstructedEllipseTypeEnum type = Enum.ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE;
        private double theoMajorAxis = 0.0;
        private double theoMinorAxis = 0.0;
        private double measMajorAxis = 0.0;
        private double measMinorAxis = 0.0;
        private Interfaces.IVector angleVector;
        private Interfaces.IVector measAngleVector;
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        #endregion ----- Variables -------

        #region ------- Inherited Methods ------
        /// <summary>
        /// Gives both vectors fresh default Vector instances, so a newly built object reaches the
        /// vector-writing blocks of ToPcdmisCommand with non-null vectors.
        /// </summary>
        private void initialize()
        {
            theoMajorAxis = 0.0;
            theoMinorAxis = 0.0;
            measMajorAxis = 0.0;
            measMinorAxis = 0.0;
            angleVector = new Features.Vector();
            measAngleVector = new Features.Vector();
            inOutType = InOutTypeEnum.OUT;
        }

        public override object Clone()
        {
            return new ConstructedEllipse(this);
        }

        /// <summary>
        /// Acts as an equality test. It returns 0 when the base comparison matches and every
        /// ellipse field agrees, with doubles allowed to differ by up to the inherited epsilon. It
        /// returns -1 otherwise, including for objects of any other type. Vectors are compared only
        /// when this instance's vector is set. For example, major axes 10.0 and 10.0 + epsilon/2
        /// count as equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedEllipse)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }
                ConstructedEllipse cir = (obj as ConstructedEllipse);
                if (this.Type != cir.Type || Math.Abs(this.TheoMajorAxis - cir.TheoMajorAxis) > epsilon ||
                    Math.Abs(this.TheoMinorAxis - cir.TheoMinorAxis) > epsilon ||
                    Math.Abs(this.MeasMajorAxis - cir.MeasMajorAxis) > epsilon ||
                    Math.Abs(this.MeasMinorAxis - cir.MeasMinorAxis) > epsilon ||
                    this.InOutType != cir.InOutType ||
                    (this.AngleVector != null && (this.AngleVector as Features.Vector).CompareTo(cir.AngleVector) != 0) ||
                    (this.MeasAngleVector != null && (this.MeasAngleVector as Features.Vector).CompareTo(cir.MeasAngleVector) != 0))

                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

        /// <summary>
        /// The OBTYPE switch runs first because the best-fit kinds need their BestFitMethod
        /// attached before base.FromPcdmisCommand runs, and that call hands the command to
        /// ConstructedMethod when one is set. The other four kinds leave ConstructedMethod
        /// unchanged. Any OBTYPE outside the six returns false before anything is read.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            switch (cmd.Type)
            {
                case OBTYPE.CONST_BFRE_ELLIPSE:
                    this.Type = Enum.ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE;
                    this.ConstructedMethod = new ConstructedMethods.BestFitMethod();
                    break;
                case OBTYPE.CONST_BF_ELLIPSE:
                    this.Type = Enum.ConstructedEllipseTypeEnum.CONST_BF_ELLIPSE;
                    this.ConstructedMethod = new ConstructedMethods.BestFitMethod();
                    break;
                case OBTYPE.CONST_PROJ_ELLIPSE:
                    this.Type = Enum.ConstructedEllipseTypeEnum.CONST_PROJ_ELLIPSE;
                    break;
                case OBTYPE.CONST_REV_ELLIPSE:
                    this.Type = Enum.ConstructedEllipseTypeEnum.CONST_REV_ELLIPSE;
                    break;
                case OBTYPE.CONST_CAST_ELLIPSE:
                    this.Type = Enum.ConstructedEllipseTypeEnum.CONST_CAST_ELLIPSE;
                    break;
                case OBTYPE.CONST_INT_ELLIPSE:
                    this.Type = Enum.ConstructedEllipseTypeEnum.CONST_INT_ELLIPSE;
                    break;
                default:
                    return false;
            }
            // If the base parse returns false, the ellipse fields are left as they were, but Type
            // and ConstructedMethod have already been changed above.
            if (!base.FromPcdmisCommand(cmd))
            {
                return false;
            }
            // A failed TryParse writes 0.0 into the field, so blank or non-numeric axis text
            // becomes 0.0 rather than keeping the earlier value. The invariant culture makes text
            // such as 12.5 parse the same way under any machine locale.
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MAJOR_AXIS, 0), NumberStyles.Float, CultureInfo.InvariantCulture,
                out this.theoMajorAxis);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MINOR_AXIS, 0), NumberStyles.Float, CultureInfo.InvariantCulture,
                out this.theoMinorAxis);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_MAJOR_AXIS, 0), NumberStyles.Float, CultureInfo.InvariantCulture,
                out this.measMajorAxis);
            Double.TryParse((cmd as ICommand).GetText(ENUM_FIELD_TYPES.FIELD_MEAS_MINOR_AXIS, 0), NumberStyles.Float, CultureInfo.InvariantCulture,
                out this.measMinorAxis);
            // The toggle's integer is cast straight to InOutTypeEnum, so the enum's numeric values
            // serve as the toggle codes; ToPcdmisCommand writes the same integer back.
            this.InOutType = (InOutTypeEnum)(cmd as ICommand).get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_ENUM_INOUT, 0);
            // The three parses short-circuit, so a vector is replaced only when all of I, J and K
            // parse. If J fails, AngleVector keeps its previous value even though xNum has already
            // changed. The same locals are reused for the measured vector.
            double xNum = 0.0; double yNum = 0.0; double zNum = 0.0;
            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_VECTOR_IJK_INT, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out xNum) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_VECTOR_IJK_JNT, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out yNum) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_VECTOR_IJK_KNT, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out zNum))
            {
                this.AngleVector = new Features.Vector(xNum, yNum, zNum);
            }
            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_I, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out xNum) &&
               Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_J, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out yNum) &&
               Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_K, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out zNum))
            {
                this.MeasAngleVector = new Features.Vector(xNum, yNum, zNum);
            }

            return true;
        }

        /// <summary>
        /// Writes nothing and returns false unless the target command is one of the supported
        /// ellipse OBTYPEs. The base then writes the reference ids, the shared fields and the
        /// construction method before the ellipse fields are filled in.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
            {
                return false;
            }

            if (!base.ToPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }

            cmdPcdmis.PutText(this.TheoMajorAxis.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MAJOR_AXIS, 0);
            cmdPcdmis.PutText(this.TheoMinorAxis.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MINOR_AXIS, 0);
            cmdPcdmis.PutText(this.MeasMajorAxis.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_MAJOR_AXIS, 0);
            cmdPcdmis.PutText(this.MeasMinorAxis.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_MINOR_AXIS, 0);
            // Cast back to int so the toggle code matches the one FromPcdmisCommand reads.
            cmdPcdmis.SetToggleString((int)this.InOutType, ENUM_FIELD_TYPES.FIELD_ENUM_INOUT, 0);

            if (this.AngleVector != null)
            {
                cmdPcdmis.PutText(this.AngleVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_VECTOR_IJK_INT, 0);
                cmdPcdmis.PutText(this.AngleVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_VECTOR_IJK_JNT, 0);
                cmdPcdmis.PutText(this.AngleVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_VECTOR_IJK_KNT, 0);
            }

            if (this.MeasAngleVector != null)
            {
                cmdPcdmis.PutText(this.MeasAngleVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_I, 0);
                cmdPcdmis.PutText(this.MeasAngleVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_J, 0);
                cmdPcdmis.PutText(this.MeasAngleVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_K, 0);
            }
            // Booleans are written as toggle 2 for true and 1 for false, matching the base class's
            // read, which treats 2 as true. The base writer does not set this toggle itself.
            cmdPcdmis.SetToggleString(this.UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.FIELD_USE_USER_THEO_ENUM_PROMPT, 0);
            return true;
        }

        /// <summary>
        /// Returns null without touching the part program when the feature is disabled and
        /// AddOnlyIfEnabled is set. Otherwise Type picks the OBTYPE to add, and a Type matching
        /// none of the six branches also yields null. The bool from ToPcdmisCommand is not checked,
        /// so the added command is returned whatever that call reports.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            if (Disabled && AddOnlyIfEnabled)
            {
                return null;
            }
            PartProgram = partProgram;
            Command cmdPcdmis = null;
            if (Type == Enum.ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE)
            {
                cmdPcdmis = (partProgram.Commands as ICommands).Add(OBTYPE.CONST_BFRE_ELLIPSE, true);
            }
            else if (Type == Enum.ConstructedEllipseTypeEnum.CONST_BF_ELLIPSE)
            {
                cmdPcdmis = (partProgram.Commands as ICommands).Add(OBTYPE.CONST_BF_ELLIPSE, true);
            }
            else if (Type == Enum.ConstructedEllipseTypeEnum.CONST_PROJ_ELLIPSE)
            {
                cmdPcdmis = (partProgram.Commands as ICommands).Add(OBTYPE.CONST_PROJ_ELLIPSE, true);
            }
            else if (Type == Enum.ConstructedEllipseTypeEnum.CONST_REV_ELLIPSE)
            {
                cmdPcdmis = (partProgram.Commands as ICommands).Add(OBTYPE.CONST_REV_ELLIPSE, true);
            }
            else if (Type == Enum.ConstructedEllipseTypeEnum.CONST_CAST_ELLIPSE)
            {
                cmdPcdmis = (partProgram.Commands as ICommands).Add(OBTYPE.CONST_CAST_ELLIPSE, true);
            }
            else if (Type == Enum.ConstructedEllipseTypeEnum.CONST_INT_ELLIPSE)
            {
                cmdPcdmis = (partProgram.Commands as ICommands).Add(OBTYPE.CONST_INT_ELLIPSE, true);
            }
            if (cmdPcdmis != null)
            {
                this.ToPcdmisCommand(ref cmdPcdmis);
            }
            return cmdPcdmis;
        }


        /// <summary>
        /// Stores the id map on the feature first, so the map is already set when the
        /// single-argument overload fills the command.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
        #endregion ---- Inherited Methods -----
    }
}

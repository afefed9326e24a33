/*
 * Models a constructed ellipse with theoretical and measured major and minor axes, an in/out
 * setting and two angle vectors, and converts it to and from a PC-DMIS command. fromPcdmisCommand
 * maps the command type to Type and, for the two best-fit types, to a BestFitMethod. It then lets
 * ConstructedFeature read the shared fields, reads the axes from the length and width fields and
 * reads the vectors from the slot-vector fields. toPcdmisCommand writes the same fields back after
 * the base write. CreateCommand adds a command of the matching type to a part program and fills
 * it. CompareTo returns 0 for a match within 1e-05 and -1 otherwise.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// This class represents a construceted ellipse
    /// </summary>
    public class ConstructedEllipse : ConstructedFeature
    {
        /// <summary>
        /// Starts at CONST_BFRE_ELLIPSE; initialize does not touch it, so only the setter or
        /// fromPcdmisCommand changes it.
        /// </summary>
        private ConstructedEllipseTypeEnum type = ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE;
        /// <summary>
        /// The major axis travels in the command's length fields and the minor axis in its width
        /// fields, both when reading and when writing.
        /// </summary>
        private double theoMajorAxis;
        private double theoMinorAxis;
        private double measMajorAxis;
        private double measMinorAxis;
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        /// <summary>
        /// Both vectors are non-null after initialize. They can be null after the copy constructor
        /// or a setter, and CompareTo and toPcdmisCommand skip a null vector.
        /// </summary>
        private IVector angleVector;        
        private IVector measAngleVector;

        /// <summary>
        /// Constructed ellipse type
        /// </summary>        
        public ConstructedEllipseTypeEnum Type
        {
            get
            {
                return type;
            }
            set
            {
                type = value;
            }
        }

        /// <summary>
        /// Theo major axis
        /// </summary>
        public double TheoMajorAxis
        {
            get
            {
                return theoMajorAxis;
            }
            set
            {
                theoMajorAxis = value;
            }
        }

        /// <summary>
        /// Theo minor axis
        /// </summary>
        public double TheoMinorAxis
        {
            get
            {
                return theoMinorAxis;
            }
            set
            {
                theoMinorAxis = value;
            }
        }

        /// <summary>
        /// Measured major axis
        /// </summary>
        public double MeasMajorAxis
        {
            get
            {
                return measMajorAxis;
            }
            set
            {
                measMajorAxis = value;
            }
        }

        /// <summary>
        /// Measured minor axis
        /// </summary>
        public double MeasMinorAxis
        {
            get
            {
                return measMinorAxis;
            }
            set
            {
                measMinorAxis = value;
            }
        }

        /// <summary>
        /// Angled vector
        /// </summary>
        public IVector AngleVector
        {
            get
            {
                return angleVector;
            }
            set
            {
                angleVector = value;
            }
        }

        /// <summary>
        /// Measured angled vector
        /// </summary>
        public IVector MeasAngleVector
        {
            get
            {
                return measAngleVector;
            }
            set
            {
                measAngleVector = value;
            }
        }

        /// <summary>
        /// In/out type
        /// </summary>
        public InOutTypeEnum InOutType
        {
            get
            {
                return inOutType;
            }
            set
            {
                inOutType = value;
            }
        }

        /// <summary>
        /// Gets Supported commands.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                // A new list is built on every get. It holds six ellipse command types, which
                // toPcdmisCommand checks the command against.
                List<PCDLRN.OBTYPE> list = new List<PCDLRN.OBTYPE>();
                list.Add(PCDLRN.OBTYPE.CONST_BFRE_ELLIPSE);
                list.Add(PCDLRN.OBTYPE.CONST_BF_ELLIPSE);
                list.Add(PCDLRN.OBTYPE.CONST_PROJ_ELLIPSE);
                list.Add(PCDLRN.OBTYPE.CONST_REV_ELLIPSE);
                list.Add(PCDLRN.OBTYPE.CONST_CAST_ELLIPSE);
                list.Add(PCDLRN.OBTYPE.CONST_INT_ELLIPSE);

                return list;
            }
        }

        /// <summary>
        /// default constructor
        /// </summary>
        public ConstructedEllipse()
        {
            // ConstructedFeature's default constructor has already run, leaving ConstructedMethod
            // null and both reference lists empty.
            initialize();
        }

        /// <summary>
        /// constructor
        /// </summary>
        /// <param name="cmd">A command</param>
        public ConstructedEllipse(PCDLRN.Command cmd)
        {
            initialize();
            // The boolean result is discarded. A command of an unsupported type leaves the object
            // at its initialized defaults, with zero axes and zero-argument vectors.
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// copy constructor.
        /// </summary>
        /// <param name="feature"></param>
        public ConstructedEllipse(ConstructedEllipse feature)
            : base(feature)
        {
            // Runs after ConstructedFeature's copy constructor. initialize is not called on this
            // path, so every ellipse field must be assigned here or it keeps its field default.
            Type = feature.Type;
            MeasMajorAxis = feature.MeasMajorAxis;
            MeasMinorAxis = feature.MeasMinorAxis;
            TheoMajorAxis = feature.TheoMajorAxis;
            TheoMinorAxis = feature.TheoMinorAxis;
            InOutType = feature.InOutType;
            // A null vector in the source leaves the copy's field null. Otherwise the value comes
            // from Vector.Clone on the source vector cast to Vector.
            if (feature.AngleVector != null)
                AngleVector = (feature.AngleVector as Vector).Clone() as Vector;
            if (feature.MeasAngleVector != null)
                MeasAngleVector = (feature.MeasAngleVector as Vector).Clone() as Vector;
        }

        /// <summary>
        /// Initializes variables.
        /// </summary>
        private void initialize()
        {
            theoMajorAxis = 0;
            theoMinorAxis = 0;
            measMajorAxis = 0;
            measMinorAxis = 0;
            angleVector = new Vector();            
            measAngleVector = new Vector();
            inOutType = InOutTypeEnum.OUT;
        }

        /// <summary>
        /// Clones object.
        /// </summary>
        /// <returns>an object</returns>
        public override object Clone()
        {
            return new ConstructedEllipse(this);
        }

        /// <summary>
        /// compares this object with another object of same type
        /// </summary>
        /// <param name="obj">an object</param>
        /// <returns>0 for match; otherwise, -1.</returns>
        public override int CompareTo(object obj)
        {
            // Any object that is not a ConstructedEllipse, null included, gives -1; 0 means equal
            // within tolerance, not an ordering.
            if (obj is ConstructedEllipse)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedEllipse cons = obj as ConstructedEllipse;
                // Axes match when they differ by at most 1e-05; for example, 25.0 and 25.000008
                // match, while 25.0 and 25.00002 give -1. A vector is compared through
                // Vector.CompareTo only when this object's vector is non-null; a null one here
                // skips that check whatever the other side holds.
                if (Type != cons.Type || Math.Abs(TheoMajorAxis - cons.TheoMajorAxis) > 1e-05
                    || Math.Abs(TheoMinorAxis - cons.TheoMinorAxis) > 1e-05
                    || Math.Abs(MeasMajorAxis - cons.MeasMajorAxis) > 1e-05
                    || Math.Abs(MeasMinorAxis - cons.MeasMinorAxis) > 1e-05
                    || InOutType != cons.InOutType
                    || (AngleVector != null && (AngleVector as Vector).CompareTo(cons.AngleVector) != 0)
                    || MeasAngleVector != null && (MeasAngleVector as Vector).CompareTo(cons.MeasAngleVector) != 0)
                    return -1;
            }
            else
                return -1;

            return 0;
        }

        /// <summary>
        /// This method populates self from a PC-DMIS command of an appropriate type.
        /// </summary>
        /// <param name="cmd">A PC-DMIS command</param>
        /// <returns>a boolean indicating whether the population was successful</returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Type and method are set before the base call so that ConstructedFeature can hand the
            // command to the method. The two best-fit types get a BestFitMethod. PROJ, REV, CAST
            // and INT keep whatever method the object already had. Any other type returns false
            // with nothing changed.
            if (cmd.Type == PCDLRN.OBTYPE.CONST_BFRE_ELLIPSE)
            {
                Type = ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE;
                ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_BF_ELLIPSE)
            {
                Type = ConstructedEllipseTypeEnum.CONST_BF_ELLIPSE;
                ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_PROJ_ELLIPSE)
            {
                Type = ConstructedEllipseTypeEnum.CONST_PROJ_ELLIPSE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_REV_ELLIPSE)
            {
                Type = ConstructedEllipseTypeEnum.CONST_REV_ELLIPSE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_CAST_ELLIPSE)
            {
                Type = ConstructedEllipseTypeEnum.CONST_CAST_ELLIPSE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_INT_ELLIPSE)
            {
                Type = ConstructedEllipseTypeEnum.CONST_INT_ELLIPSE;
            }
            else
                return false;

            // If the base read fails, Type and ConstructedMethod are already changed while the
            // axes, in/out and vectors keep their earlier values.
            if (!base.fromPcdmisCommand(cmd))
                return false;

            // TryParse uses the current culture and writes 0 when the text does not parse, so each
            // axis ends up either parsed or 0.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0), out theoMajorAxis);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_WIDTH, 0), out theoMinorAxis);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0), out measMajorAxis);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_WIDTH, 0), out measMinorAxis);
            // The toggle's integer is cast straight to InOutTypeEnum; toPcdmisCommand writes it
            // back with the reverse cast.
            InOutType = (InOutTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            // i, j and k are reused for both vectors. Each TryParse overwrites its variable, so no
            // value from the first vector carries into the second.
            double i = 0, j = 0, k = 0;
            // AngleVector is replaced only when all three components parse. The && stops at the
            // first failure, and the earlier vector is kept, which is a zero-argument Vector after
            // initialize. For example, texts "0", "0", "1" give Vector(0, 0, 1), while "0", "x",
            // "1" leave AngleVector unchanged.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_I, 0), out i)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_J, 0), out j)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_K, 0), out k))
                AngleVector = new Vector(i, j, k);
            // The measured vector follows the same all-three-or-nothing rule, read from the
            // MEAS_SLOTVEC fields.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_I, 0), out i)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_J, 0), out j)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_K, 0), out k))
                MeasAngleVector = new Vector(i, j, k);
            return true;
        }

        /// <summary>
        /// This method populates a PC-DMIS command from self.
        /// </summary>
        /// <param name="cmdPcdmis">a PC-DMIS command</param>
        /// <returns>a boolean indicating whether the population was successful.</returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // The check uses the command's own type, not Type, so any of the six ellipse types is
            // accepted.
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
                return false;
            // Here the base write comes first, so when it fails nothing ellipse-specific is
            // written to the command.
            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;
            // The axes are written as current-culture text into the length and width fields, the
            // same fields fromPcdmisCommand reads them from.
            cmdPcdmis.PutText(TheoMajorAxis.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0);
            cmdPcdmis.PutText(TheoMinorAxis.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_WIDTH, 0);
            cmdPcdmis.PutText(MeasMajorAxis.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
            cmdPcdmis.PutText(MeasMinorAxis.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_WIDTH, 0);
            cmdPcdmis.SetToggleString((int)InOutType, PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            // A null vector is skipped, which leaves that vector's three fields on the command as
            // they were.
            if (AngleVector != null)
            {
                cmdPcdmis.PutText(AngleVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_I, 0);
                cmdPcdmis.PutText(AngleVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_J, 0);
                cmdPcdmis.PutText(AngleVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_K, 0);
            }
            if (MeasAngleVector != null)
            {
                cmdPcdmis.PutText(MeasAngleVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_I, 0);
                cmdPcdmis.PutText(MeasAngleVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_J, 0);
                cmdPcdmis.PutText(MeasAngleVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_K, 0);
            }
            return true;
        }

        /// <summary>
        /// Creates a command
        /// </summary>
        /// <param name="partProgram">PC-DMIS part program</param>
        /// <returns>a PC-DMIS command</returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = null;
            // Type selects the command type to add. A value outside these six branches leaves cmd
            // null, adds nothing and returns null.
            if (Type == ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BFRE_ELLIPSE, true);
            else if (Type == ConstructedEllipseTypeEnum.CONST_BF_ELLIPSE)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BF_ELLIPSE, true);
            else if (Type == ConstructedEllipseTypeEnum.CONST_PROJ_ELLIPSE)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_PROJ_ELLIPSE, true);
            else if (Type == ConstructedEllipseTypeEnum.CONST_REV_ELLIPSE)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_REV_ELLIPSE, true);
            else if (Type == ConstructedEllipseTypeEnum.CONST_CAST_ELLIPSE)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_CAST_ELLIPSE, true);
            else if (Type == ConstructedEllipseTypeEnum.CONST_INT_ELLIPSE)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_INT_ELLIPSE, true);
            // The result of toPcdmisCommand is ignored, so a failed base write still returns the
            // added command, left partly filled.
            if (cmd != null)
                toPcdmisCommand(ref cmd);
            return cmd;
        }
    }
}

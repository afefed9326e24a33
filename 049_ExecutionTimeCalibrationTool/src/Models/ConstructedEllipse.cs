/*
 * Models a constructed ellipse and converts it both ways between this object and a PCDLRN Command.
 * fromPcdmisCommand maps the command's type to a ConstructedEllipseTypeEnum and attaches a
 * best-fit method for the two best-fit kinds. It then lets ConstructedFeature read the shared
 * fields before it parses axis lengths, in/out type and the two angle vectors. toPcdmisCommand
 * writes the same fields back after the base has written its own. CreateCommand adds a command of
 * the matching type to a part program and fills it, while Clone and CompareTo copy instances and
 * test them for equality within tolerances.
 */
using ExecutionTimeCalibrationTool.Misc;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;
using ExecutionTimeCalibrationTool.ViewModels;
using ExecutionTimeCalibrationTool.ViewModels.Managers;
using ExecutionTimeCalibrationTool.Helpers;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ConstructedEllipse : ConstructedFeature
    {
        private ConstructedEllipseTypeEnum type = ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE;

        private double theoMajorAxis;

        private double theoMinorAxis;

        private double measMajorAxis;

        private double measMinorAxis;

        /// <summary>
        /// Theoretical angle vector, read from and written to the SLOTVEC_I/J/K fields;
        /// measAngleVector uses the MEAS_SLOTVEC fields the same way.
        /// </summary>
        private IVector angleVector;

        private IVector measAngleVector;

        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;

        public ConstructedEllipseTypeEnum Type
        {
            get
            {
                return this.type;
            }
            set
            {
                this.type = value;
            }
        }

        public double TheoMajorAxis
        {
            get
            {
                return this.theoMajorAxis;
            }
            set
            {
                this.theoMajorAxis = value;
            }
        }

        public double TheoMinorAxis
        {
            get
            {
                return this.theoMinorAxis;
            }
            set
            {
                this.theoMinorAxis = value;
            }
        }

        public double MeasMajorAxis
        {
            get
            {
                return this.measMajorAxis;
            }
            set
            {
                this.measMajorAxis = value;
            }
        }

        public double MeasMinorAxis
        {
            get
            {
                return this.measMinorAxis;
            }
            set
            {
                this.measMinorAxis = value;
            }
        }

        public IVector AngleVector
        {
            get
            {
                return this.angleVector;
            }
            set
            {
                this.angleVector = value;
            }
        }

        public IVector MeasAngleVector
        {
            get
            {
                return this.measAngleVector;
            }
            set
            {
                this.measAngleVector = value;
            }
        }

        public InOutTypeEnum InOutType
        {
            get
            {
                return this.inOutType;
            }
            set
            {
                this.inOutType = value;
            }
        }

        /// <summary>
        /// A new list is built on each access, so no caller can change a shared one. It holds the
        /// same six OBTYPEs that fromPcdmisCommand and CreateCommand map, and toPcdmisCommand
        /// rejects any command type not in it.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
            => new List<OBTYPE>
            {
                OBTYPE.CONST_BFRE_ELLIPSE,
                OBTYPE.CONST_BF_ELLIPSE,
                OBTYPE.CONST_PROJ_ELLIPSE,
                OBTYPE.CONST_REV_ELLIPSE,
                OBTYPE.CONST_CAST_ELLIPSE,
                OBTYPE.CONST_INT_ELLIPSE
            };

        public ConstructedEllipse()
        {
            this.initialize();
        }

        /// <summary>
        /// Starts from initialize's defaults and drops the bool from fromPcdmisCommand, so an
        /// unsupported command type leaves a default ellipse whose Type is still
        /// CONST_BFRE_ELLIPSE.
        /// </summary>
        public ConstructedEllipse(Command cmd)
        {
            this.initialize();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Does not call initialize, so a null vector on the source stays null here instead of
        /// becoming an empty Vector. Non-null vectors are cloned so the copy doesn't share them
        /// with the source.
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

            if (feature.AngleVector != null)
            {
                this.AngleVector = (feature.AngleVector as Vector).Clone() as Vector;
            }
            if (feature.MeasAngleVector != null)
            {
                this.MeasAngleVector = (feature.MeasAngleVector as Vector).Clone() as Vector;
            }
        }

        /// <summary>
        /// Zeroes the axes and gives both vectors fresh empty Vector instances, so
        /// fromPcdmisCommand has a non-null vector to keep when the vector text doesn't parse.
        /// </summary>
        private void initialize()
        {
            this.theoMajorAxis = 0;
            this.theoMinorAxis = 0;
            this.measMajorAxis = 0;
            this.measMinorAxis = 0;
            this.angleVector = new Vector();
            this.measAngleVector = new Vector();
            this.inOutType = InOutTypeEnum.OUT;
        }

        public override object Clone()
        {
            return new ConstructedEllipse(this);
        }

        /// <summary>
        /// Works only as an equality test: it returns 0 when the base fields and every ellipse
        /// field agree, and -1 otherwise, never a positive value. Axis lengths may differ by up to
        /// 1e-05; for example, 10.000004 and 10.000012 differ by 8e-06 and still match.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedEllipse)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }
                var feature = obj as ConstructedEllipse;
                // Vectors are compared by Vector.CompareTo with tolerance 0.5. When the vector on
                // this side is null that check is skipped, whatever the other side holds.
                if (this.Type != feature.Type ||
                    Math.Abs(this.TheoMajorAxis - feature.TheoMajorAxis) > 1e-05 ||
                    Math.Abs(this.TheoMinorAxis - feature.TheoMinorAxis) > 1e-05 ||
                    Math.Abs(this.MeasMajorAxis - feature.MeasMajorAxis) > 1e-05 ||
                    Math.Abs(this.MeasMinorAxis - feature.MeasMinorAxis) > 1e-05 ||
                    this.InOutType != feature.InOutType ||
                    (this.AngleVector != null && (this.AngleVector as Vector).CompareTo(feature.AngleVector, 0.5) != 0) ||
                    (this.MeasAngleVector != null && (this.MeasAngleVector as Vector).CompareTo(feature.MeasAngleVector, 0.5) != 0))
                {
                    return -1;
                }

                return 0;
            }
            return -1;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Type and, for the two best-fit kinds, a BestFitMethod are set before the base call,
            // because ConstructedFeature.fromPcdmisCommand reads method settings only when
            // ConstructedMethod is non-null.
            if (cmd.Type == OBTYPE.CONST_BFRE_ELLIPSE)
            {
                this.Type = ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE;
                this.ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BF_ELLIPSE)
            {
                this.Type = ConstructedEllipseTypeEnum.CONST_BF_ELLIPSE;
                this.ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_PROJ_ELLIPSE)
            {
                this.Type = ConstructedEllipseTypeEnum.CONST_PROJ_ELLIPSE;
            }
            else if (cmd.Type == OBTYPE.CONST_REV_ELLIPSE)
            {
                this.Type = ConstructedEllipseTypeEnum.CONST_REV_ELLIPSE;
            }
            else if (cmd.Type == OBTYPE.CONST_CAST_ELLIPSE)
            {
                this.Type = ConstructedEllipseTypeEnum.CONST_CAST_ELLIPSE;
            }
            else if (cmd.Type == OBTYPE.CONST_INT_ELLIPSE)
            {
                this.Type = ConstructedEllipseTypeEnum.CONST_INT_ELLIPSE;
            }
            else
            {
                // Unsupported types return here, before any field has changed.
                return false;
            }

            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }

            // double.TryParse writes 0 to the field on failure, so empty or unparsable text sets
            // that axis to 0 rather than keeping its old value. Parsing uses the current culture,
            // as ToString does in toPcdmisCommand.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH), out this.theoMajorAxis);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_WIDTH), out this.theoMinorAxis);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH), out this.measMajorAxis);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_WIDTH), out this.measMinorAxis);
            
            // The field's raw integer is cast straight to InOutTypeEnum with no range check.
            this.InOutType = (InOutTypeEnum)cmd[ENUM_FIELD_TYPES.INOUT_TYPE];

            double I, J, K;
            // The vector is replaced only when all three components parse. The && chain stops at
            // the first failure, and the previous vector is kept, which at first is the empty one
            // from initialize.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SLOTVEC_I), out I) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SLOTVEC_J), out J) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SLOTVEC_K), out K))
            {
                this.AngleVector = new Vector(I, J, K);
            }
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_I), out I) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_J), out J) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_K), out K))
            {
                this.MeasAngleVector = new Vector(I, J, K);
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            // Commands whose type isn't one of the six ellipse OBTYPEs are rejected before the
            // base writes anything.
            if (!this.SupportedCommandTypes.Contains(cmdPcdmis.Type))
            {
                return false;
            }

            if (!base.toPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }

            cmdPcdmis.PutText(this.TheoMajorAxis.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH);
            cmdPcdmis.PutText(this.TheoMinorAxis.ToString(), ENUM_FIELD_TYPES.THEO_WIDTH);
            cmdPcdmis.PutText(this.MeasMajorAxis.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH);
            cmdPcdmis.PutText(this.MeasMinorAxis.ToString(), ENUM_FIELD_TYPES.MEAS_WIDTH);

            // The enum's integer value is passed as the toggle index, the inverse of the cast in
            // fromPcdmisCommand.
            cmdPcdmis.SetToggleString((int)this.InOutType, ENUM_FIELD_TYPES.INOUT_TYPE);

            // A null vector leaves the command's vector fields as they were.
            if (this.AngleVector != null)
            {
                cmdPcdmis.PutText(this.AngleVector.I.ToString(), ENUM_FIELD_TYPES.SLOTVEC_I);
                cmdPcdmis.PutText(this.AngleVector.J.ToString(), ENUM_FIELD_TYPES.SLOTVEC_J);
                cmdPcdmis.PutText(this.AngleVector.K.ToString(), ENUM_FIELD_TYPES.SLOTVEC_K);
            }
            if (this.MeasAngleVector != null)
            {
                cmdPcdmis.PutText(this.MeasAngleVector.I.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_I);
                cmdPcdmis.PutText(this.MeasAngleVector.J.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_J);
                cmdPcdmis.PutText(this.MeasAngleVector.K.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_K);
            }

            return true;
        }

        /// <summary>
        /// Adds a command of the OBTYPE that matches Type. If Type matches none of the six
        /// branches, no command is added and null is returned.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmdPcdmis = null;
            if (this.Type == ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE)
            {
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BFRE_ELLIPSE, true);
            }
            else if (this.Type == ConstructedEllipseTypeEnum.CONST_BF_ELLIPSE)
            {
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BF_ELLIPSE, true);
            }
            else if (this.Type == ConstructedEllipseTypeEnum.CONST_PROJ_ELLIPSE)
            {
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_PROJ_ELLIPSE, true);
            }
            else if (this.Type == ConstructedEllipseTypeEnum.CONST_REV_ELLIPSE)
            {
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_REV_ELLIPSE, true);
            }
            else if (this.Type == ConstructedEllipseTypeEnum.CONST_CAST_ELLIPSE)
            {
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_CAST_ELLIPSE, true);
            }
            else if (this.Type == ConstructedEllipseTypeEnum.CONST_INT_ELLIPSE)
            {
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_INT_ELLIPSE, true);
            }

            if (cmdPcdmis != null)
            {
                this.toPcdmisCommand(ref cmdPcdmis);
            }
            return cmdPcdmis;
        }
    }
}

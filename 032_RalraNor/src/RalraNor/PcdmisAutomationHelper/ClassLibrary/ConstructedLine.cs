/*
 * Mirrors a constructed line held in a PCDLRN Command: it reads the command's type, lengths, bound
 * type, start and end points and vectors into typed properties, writes them back into a command,
 * and can add a new command of the matching type to a part program. fromPcdmisCommand picks the
 * line type and, for some types, a construction method object before handing the command to the
 * base class; toPcdmisCommand and CreateCommand run the other way, with the base class writing
 * first. Clone, updateWithOffset and CompareTo all work on the same properties, so a new property
 * must be added to each of them and to the copy constructor.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedLine : ConstructedFeature
    {
        /// <summary>
        /// Defaults to CONST_BFRE_LINE; initialize does not reset it, so a line built from a
        /// command of an unsupported type keeps this value.
        /// </summary>
        private ConstructedLineTypeEnum type = ConstructedLineTypeEnum.CONST_BFRE_LINE;
        /// <summary>
        /// Theoretical and measured geometry; each point or vector stays null until a command
        /// supplies all three of its components, and a null member is not written out, shifted or
        /// compared.
        /// </summary>
        private IPoint theoStartPoint;
        private IPoint theoEndPoint;
        private IVector theoVector;
        private IVector surfaceVector;
        /// <summary>
        /// A length of 0 means not set: toPcdmisCommand only writes a length above 0.000001, and a
        /// failed parse leaves 0 here.
        /// </summary>
        private double theoLength;
        private IPoint measStartPoint;
        private IPoint measEndPoint;
        private IVector measVector;
        private double measLength;
        private BoundTypeEnum boundType = BoundTypeEnum.UNBOUNDED;

        public ConstructedLineTypeEnum Type
        {
            get { return type; }
            set { type = value; }
        }

        public IPoint TheoStartPoint
        {
            get { return theoStartPoint; }
            set { theoStartPoint = value; }
        }

        public IPoint TheoEndPoint
        {
            get { return theoEndPoint; }
            set { theoEndPoint = value; }
        }

        public IVector TheoVector
        {
            get { return theoVector; }
            set { theoVector = value; }
        }

        public IVector SurfaceVector
        {
            get { return surfaceVector; }
            set { surfaceVector = value; }
        }

        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }

        public IPoint MeasStartPoint
        {
            get { return measStartPoint; }
            set { measStartPoint = value; }
        }

        public IPoint MeasEndPoint
        {
            get { return measEndPoint; }
            set { measEndPoint = value; }
        }

        public IVector MeasVector
        {
            get { return measVector; }
            set { measVector = value; }
        }

        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }

        public BoundTypeEnum BoundType
        {
            get { return boundType; }
            set { boundType = value; }
        }

        #region OVERRIDES

        /// <summary>
        /// The twelve OBTYPE values this class reads and writes, the same twelve that
        /// fromPcdmisCommand and CreateCommand map; the expression body builds a new list on each
        /// access.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
            => new List<OBTYPE>()
            {
                OBTYPE.CONST_SCAN_SEG_LINE,
                OBTYPE.CONST_BFRE_LINE,
                OBTYPE.CONST_BF_LINE,
                OBTYPE.CONST_PROJ_LINE,
                OBTYPE.CONST_REV_LINE,
                OBTYPE.CONST_MID_LINE,
                OBTYPE.CONST_CAST_LINE,
                OBTYPE.CONST_INT_LINE,
                OBTYPE.CONST_OFF_LINE,
                OBTYPE.CONST_ALN_LINE,
                OBTYPE.CONST_PRTO_LINE,
                OBTYPE.CONST_PLTO_LINE
            };

        #endregion

        #region CONSTRUCTORS

        public ConstructedLine()
        {
            initialize();
        }

        /// <summary>
        /// Builds the line from a command; the bool from fromPcdmisCommand is dropped, so for an
        /// unsupported command type the object keeps its defaults and the caller gets no signal.
        /// </summary>
        public ConstructedLine(Command cmd)
        {
            initialize();

            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies scalar members directly and each non-null point and vector through its Clone
        /// method; members null in the source stay null here, and initialize is not called.
        /// </summary>
        public ConstructedLine(ConstructedLine feature)
            : base(feature)
        {
            Type = feature.Type;
            BoundType = feature.BoundType;
            MeasLength = feature.MeasLength;
            TheoLength = feature.TheoLength;

            if (feature.TheoStartPoint != null)
            {
                TheoStartPoint = (feature.TheoStartPoint as Point).Clone() as Point;
            }
            if (feature.TheoEndPoint != null)
            {
                TheoEndPoint = (feature.TheoEndPoint as Point).Clone() as Point;
            }
            if (feature.MeasStartPoint != null)
            {
                MeasStartPoint = (feature.MeasStartPoint as Point).Clone() as Point;
            }
            if (feature.MeasEndPoint != null)
            {
                MeasEndPoint = (feature.MeasEndPoint as Point).Clone() as Point;
            }
            if (feature.TheoVector != null)
            {
                TheoVector = (feature.TheoVector as Vector).Clone() as Vector;
            }
            if (feature.MeasVector != null)
            {
                MeasVector = (feature.MeasVector as Vector).Clone() as Vector;
            }
            if (feature.SurfaceVector != null)
            {
                SurfaceVector = (feature.SurfaceVector as Vector).Clone() as Vector;
            }

        }

        /// <summary>
        /// Resets geometry to null and lengths to 0; Type and ConstructedMethod are left untouched.
        /// </summary>
        private void initialize()
        {
            theoStartPoint = null;
            theoEndPoint = null;
            theoVector = null;
            surfaceVector = null;
            theoLength = 0.0;

            measStartPoint = null;
            measEndPoint = null;
            measVector = null;
            measLength = 0.0;

            boundType = BoundTypeEnum.UNBOUNDED;
        }

        #endregion

        public override object Clone()
        {
            return (new ConstructedLine(this));
        }

        /// <summary>
        /// The base offset is applied first, then x, y and z are added to each non-null point; for
        /// example a start point (1, 2, 3) with offset (10, 0, -1) becomes (11, 2, 2). Vectors are
        /// left as they are, since moving a line does not change its direction.
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);

            if (TheoStartPoint != null)
            {
                TheoStartPoint.X += x;
                TheoStartPoint.Y += y;
                TheoStartPoint.Z += z;
            }

            if (TheoEndPoint != null)
            {
                TheoEndPoint.X += x;
                TheoEndPoint.Y += y;
                TheoEndPoint.Z += z;
            }

            if (MeasStartPoint != null)
            {
                MeasStartPoint.X += x;
                MeasStartPoint.Y += y;
                MeasStartPoint.Z += z;
            }

            if (MeasEndPoint != null)
            {
                MeasEndPoint.X += x;
                MeasEndPoint.Y += y;
                MeasEndPoint.Z += z;
            }
        }

        /// <summary>
        /// Acts as an equality test, not an ordering: 0 when obj is a ConstructedLine equal to this
        /// one in base members and in the members here, -1 otherwise, never a positive value.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedLine)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }

                ConstructedLine other = obj as ConstructedLine;

                // Lengths match within 0.00001, so 10.000004 and 10.000009 count as equal. Points
                // and vectors are compared only when this line's member is non-null; a member null
                // here is skipped whatever the other line holds.
                if (this.Type != other.Type
                    || Math.Abs(TheoLength - other.TheoLength) > 0.00001
                    || Math.Abs(MeasLength - other.MeasLength) > 0.00001
                    || this.BoundType != other.BoundType
                    || (this.TheoStartPoint != null && (this.TheoStartPoint as Point).CompareTo(other.TheoStartPoint) != 0)
                    || (this.TheoEndPoint != null && (this.TheoEndPoint as Point).CompareTo(other.TheoEndPoint) != 0)
                    || (this.MeasStartPoint != null && (this.MeasStartPoint as Point).CompareTo(other.MeasStartPoint) != 0)
                    || (this.MeasEndPoint != null && (this.MeasEndPoint as Point).CompareTo(other.MeasEndPoint) != 0)
                    || (this.TheoVector != null && (this.TheoVector as Vector).CompareTo(other.TheoVector) != 0)
                    || (this.SurfaceVector != null && (this.SurfaceVector as Vector).CompareTo(other.SurfaceVector) != 0)
                    || (this.MeasVector != null && (this.MeasVector as Vector).CompareTo(other.MeasVector) != 0)
                )
                {
                    return -1;
                }

                return 0;
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// Returns false without changing anything when the command type is not one of the twelve
        /// line types. Otherwise it sets Type and, for SCAN_SEG, BFRE, BF, CAST, OFF and ALN lines,
        /// a new construction method object, all before base.fromPcdmisCommand runs on the same
        /// command.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.CONST_SCAN_SEG_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_SCAN_SEG_LINE;
                ConstructedMethod = new ScanSegmentMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BFRE_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_BFRE_LINE;
                ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BF_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_BF_LINE;
                ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_PROJ_LINE)
            {
                // The PROJ, REV, MID, INT, PRTO and PLTO branches assign no method, so
                // ConstructedMethod keeps whatever it held before.
                Type = ConstructedLineTypeEnum.CONST_PROJ_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_REV_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_REV_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_MID_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_MID_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_CAST_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_CAST_LINE;
                ConstructedMethod = new CastMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_INT_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_INT_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_OFF_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_OFF_LINE;
                ConstructedMethod = new LineOffsetMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_ALN_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_ALN_LINE;
                ConstructedMethod = new AlignmentMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_PRTO_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_PRTO_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_PLTO_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_PLTO_LINE;
            }
            else
            {
                return false;
            }

            // Type and the method are already set when the base read fails; the lengths and
            // geometry below are then not read.
            if (!base.fromPcdmisCommand(cmd))
            {
                return (false);
            }

            // double.TryParse writes 0 on failure, so text abc gives a length of 0 and text 12.5
            // gives 12.5; both this parse and the ToString calls in toPcdmisCommand use the
            // current culture.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0), out theoLength);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0), out measLength);

            // The toggle integer is cast straight to BoundTypeEnum, so a value with no named
            // member is kept as it is.
            BoundType = (BoundTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BOUND_TYPE, 0);

            // x, y and z are reused by every triple below; a failed parse sets the one being read
            // to 0, but no point or vector is built then, so that 0 is never stored.
            double x = 0.0, y = 0.0, z = 0.0;

            // The && chain stops at the first failed parse and the point is built only when all
            // three parse; for example SX 1, SY 2 and an unparsable SZ leave TheoStartPoint as it
            // was, null after initialize.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SX, 0), out x)
                && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SY, 0), out y)
                && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SZ, 0), out z)
            )
            {
                TheoStartPoint = new ClassLibrary.Point(x, y, z);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_EX, 0), out x)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_EY, 0), out y)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_EZ, 0), out z)
                )
            {
                TheoEndPoint = new ClassLibrary.Point(x, y, z);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SX, 0), out x)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SY, 0), out y)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SZ, 0), out z)
                )
            {
                MeasStartPoint = new ClassLibrary.Point(x, y, z);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EX, 0), out x)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EY, 0), out y)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EZ, 0), out z)
                )
            {
                MeasEndPoint = new ClassLibrary.Point(x, y, z);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_I, 0), out x)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_J, 0), out y)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_K, 0), out z)
                )
            {
                TheoVector = new ClassLibrary.Vector(x, y, z);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_I, 0), out x)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_J, 0), out y)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_K, 0), out z)
                )
            {
                SurfaceVector = new ClassLibrary.Vector(x, y, z);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_I, 0), out x)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_J, 0), out y)
                    && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_K, 0), out z)
                )
            {
                MeasVector = new ClassLibrary.Vector(x, y, z);
            }

            return (true);
        }

        /// <summary>
        /// Writes this line into an existing command after the base class has written its part;
        /// returns false, writing nothing here, when the command's type is unsupported or the base
        /// write fails.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            // The check is on the target command's own type, not on this object's Type, so a line
            // of one supported type can be written into a command of another supported type.
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
            {
                return false;
            }

            if (!base.toPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }

            // Lengths at or below 0.000001, including the 0 left by a failed parse, are not
            // written, and the command keeps its existing length text.
            if (TheoLength > 0.000001)
            {
                cmdPcdmis.PutText(TheoLength.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH, 0);
            }

            if (MeasLength > 0.000001)
            {
                cmdPcdmis.PutText(MeasLength.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
            }

            // Bound type is always written, unlike the lengths and the geometry.
            cmdPcdmis.SetToggleString((int)BoundType, ENUM_FIELD_TYPES.BOUND_TYPE, 0);

            // Each point or vector is written only when non-null; a null one leaves the command's
            // matching three fields unchanged.
            if (TheoStartPoint != null)
            {
                cmdPcdmis.PutText(TheoStartPoint.X.ToString(), ENUM_FIELD_TYPES.THEO_SX, 0);
                cmdPcdmis.PutText(TheoStartPoint.Y.ToString(), ENUM_FIELD_TYPES.THEO_SY, 0);
                cmdPcdmis.PutText(TheoStartPoint.Z.ToString(), ENUM_FIELD_TYPES.THEO_SZ, 0);
            }

            if (TheoEndPoint != null)
            {
                cmdPcdmis.PutText(TheoEndPoint.X.ToString(), ENUM_FIELD_TYPES.THEO_EX, 0);
                cmdPcdmis.PutText(TheoEndPoint.Y.ToString(), ENUM_FIELD_TYPES.THEO_EY, 0);
                cmdPcdmis.PutText(TheoEndPoint.Z.ToString(), ENUM_FIELD_TYPES.THEO_EZ, 0);
            }

            if (MeasStartPoint != null)
            {
                cmdPcdmis.PutText(MeasStartPoint.X.ToString(), ENUM_FIELD_TYPES.MEAS_SX, 0);
                cmdPcdmis.PutText(MeasStartPoint.Y.ToString(), ENUM_FIELD_TYPES.MEAS_SY, 0);
                cmdPcdmis.PutText(MeasStartPoint.Z.ToString(), ENUM_FIELD_TYPES.MEAS_SZ, 0);
            }

            if (MeasEndPoint != null)
            {
                cmdPcdmis.PutText(MeasEndPoint.X.ToString(), ENUM_FIELD_TYPES.MEAS_EX, 0);
                cmdPcdmis.PutText(MeasEndPoint.Y.ToString(), ENUM_FIELD_TYPES.MEAS_EY, 0);
                cmdPcdmis.PutText(MeasEndPoint.Z.ToString(), ENUM_FIELD_TYPES.MEAS_EZ, 0);
            }

            if (TheoVector != null)
            {
                cmdPcdmis.PutText(TheoVector.I.ToString(), ENUM_FIELD_TYPES.THEO_I, 0);
                cmdPcdmis.PutText(TheoVector.J.ToString(), ENUM_FIELD_TYPES.THEO_J, 0);
                cmdPcdmis.PutText(TheoVector.K.ToString(), ENUM_FIELD_TYPES.THEO_K, 0);
            }

            if (SurfaceVector != null)
            {
                cmdPcdmis.PutText(SurfaceVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_I, 0);
                cmdPcdmis.PutText(SurfaceVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_J, 0);
                cmdPcdmis.PutText(SurfaceVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_K, 0);
            }

            if (MeasVector != null)
            {
                cmdPcdmis.PutText(MeasVector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I, 0);
                cmdPcdmis.PutText(MeasVector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J, 0);
                cmdPcdmis.PutText(MeasVector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K, 0);
            }

            return (true);
        }

        /// <summary>
        /// Maps Type to the same-named OBTYPE, adds a command of that type to partProgram.Commands
        /// and fills it through toPcdmisCommand.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = null;
            if (Type == ConstructedLineTypeEnum.CONST_SCAN_SEG_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_SCAN_SEG_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_BFRE_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_BFRE_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_BF_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_BF_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_PROJ_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_PROJ_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_REV_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_REV_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_MID_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_MID_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_CAST_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_CAST_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_INT_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_INT_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_OFF_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_OFF_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_ALN_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_ALN_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_PRTO_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_PRTO_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_PLTO_LINE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONST_PLTO_LINE, true);
            }

            // cmd stays null only when Type matches none of the twelve branches; the bool from
            // toPcdmisCommand is dropped, so a command is returned even if writing into it failed.
            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
            }

            // Null when Type matched no branch, otherwise the newly added command.
            return (cmd);
        }
    }
}

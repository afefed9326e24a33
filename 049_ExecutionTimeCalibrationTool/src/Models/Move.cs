/*
 * Models a machine move command of one of several kinds, chosen by Type. fromPcdmisCommand sets
 * Type from the command's OBTYPE and reads only the fields that kind carries. CreateCommand turns
 * Type back into an OBTYPE, adds that command and passes it to toPcdmisCommand, which writes the
 * fields for the command's own type. Some fields serve several kinds: point is used by MOVE_POINT
 * and MOVE_INCREMENT, and rotateAngle by MOVE_ROTAB and MOVE_ALL. CompareTo compares only the
 * fields that belong to the current kind.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    /// <summary>
    /// 移动
    /// </summary>
    public class Move : Element
    {
        /// <summary>
        /// Set from the command type when a command is read or written, and used by CreateCommand
        /// to decide which command to add.
        /// </summary>
        private MoveType type = new MoveType();
        /// <summary>
        /// NORMAL is the only mode in which coordinates are read or written for MOVE_POINT.
        /// </summary>
        private NormalRelearnModeEnum norm_Relearn_mode = NormalRelearnModeEnum.NORMAL;
        /// <summary>
        /// Shared by two kinds: MOVE_ROTAB keeps it in ANGLE_OFFSET, and MOVE_ALL keeps it in
        /// THEO_ANGLE.
        /// </summary>
        private double rotateAngle;
        private RotationTypeEnum rotateType = RotationTypeEnum.CLOCKWISE;
        /// <summary>
        /// Stays null until a MOVE_POINT command in NORMAL mode or a MOVE_INCREMENT command is
        /// read, or the property is set. toPcdmisCommand reads its coordinates for MOVE_INCREMENT,
        /// and for MOVE_POINT in NORMAL mode when no expression is set, so it must be non-null in
        /// those cases.
        /// </summary>
        private Point point = null;
        /// <summary>
        /// The corner points are filled only when a MOVE_EXCLUSIVE command with its zone ON is
        /// read. They must be non-null before writing with useExclusionZone true.
        /// </summary>
        private Point cornerPoint1 = null;
        private Point cornerPoint2 = null;
        /// <summary>
        /// xYZValue, iJKValue and tipValue are used only by the MOVE_ALL branches. iJKValue keeps
        /// the tip direction I, J and K in a Point's X, Y and Z.
        /// </summary>
        private Point xYZValue = null;
        private Point iJKValue = null;
        private string tipValue = null;

        private bool useExclusionZone;

        /// <summary>
        /// 移动类型
        /// </summary>
        public MoveType Type
        {
            get { return type; }
            set { type = value; }
        }

        /// <summary>
        /// 目标点
        /// </summary>
        public Point Point
        {
            get { return point; }
            set { point = value; }
        }

        /// <summary>
        /// Used only when writing MOVE_POINT in NORMAL mode, and fromPcdmisCommand never fills
        /// them. A non-empty value is written as an expression, "NA" writes an empty expression,
        /// and null or empty writes the matching point coordinate.
        /// </summary>
        public string MoveXExpr { get; set; }
        public string MoveYExpr { get; set; }
        public string MoveZExpr { get; set; }

        /// <summary>
        /// 移动模式
        /// </summary>
        public NormalRelearnModeEnum Norm_Relearn_mode
        {
            get { return norm_Relearn_mode; }
            set { norm_Relearn_mode = value; }
        }

        /// <summary>
        /// 旋转角度
        /// </summary>
        public double RotateAngle
        {
            get { return rotateAngle; }
            set { rotateAngle = value; }
        }

        /// <summary>
        /// 角度类型
        /// </summary>
        public RotationTypeEnum RotateType
        {
            get { return rotateType; }
            set { rotateType = value; }
        }
        /// <summary>
        /// X直线范围角
        /// </summary>
        public Point CornerPoint1
        {
            get { return cornerPoint1; }
            set { cornerPoint1 = value; }
        }
        /// <summary>
        /// Y直线范围角
        /// </summary>
        public Point CornerPoint2
        {
            get { return cornerPoint2; }
            set { cornerPoint2 = value; }
        }
        /// <summary>
        /// 使用安全区
        /// </summary>
        public bool UseExclusionZone
        {
            get { return useExclusionZone; }
            set { useExclusionZone = value; }
        }
        /// <summary>
        /// 矫正点XYZ
        /// </summary>
        public Point XYZValue
        {
            get { return xYZValue; }
            set { xYZValue = value; }
        }
        /// <summary>
        /// 矫正点IJK
        /// </summary>
        public Point IJKValue
        {
            get { return iJKValue; }
            set { iJKValue = value; }
        }
        /// <summary>
        /// 探针
        /// </summary>
        public string TipValue
        {
            get { return tipValue; }
            set { tipValue = value; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                // MOVE_PH9_OFFSET is listed here, but fromPcdmisCommand and CreateCommand have no
                // branch for it. MOVE_CLEARPOINT is read and written with no value fields.
                return new List<OBTYPE>() {
                    OBTYPE.MOVE_ALL,
                    OBTYPE.MOVE_CIRCULAR,
                    OBTYPE.MOVE_CLEARP,
                    OBTYPE.MOVE_EXCLUSIVE,
                    OBTYPE.MOVE_INCREMENT,
                    OBTYPE.MOVE_PH9_OFFSET,
                    OBTYPE.MOVE_POINT,
                    OBTYPE.MOVE_ROTAB,
                    OBTYPE.MOVE_SYNC,
                    OBTYPE.MOVE_CLEARPOINT
                };
            }
        }


        public Move() { }

        /// <summary>
        /// The result of fromPcdmisCommand is discarded, so an unsupported command gives a Move of
        /// type MOVE_ALL with every other field at its default.
        /// </summary>
        public Move(PCDLRN.Command cmd) 
        {
            this.fromPcdmisCommand(cmd);
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type == PCDLRN.OBTYPE.MOVE_POINT)
            {
                type = MoveType.MOVE_POINT;
                // The raw toggle value is cast to the enum. toPcdmisCommand writes toggle 1 for
                // NORMAL and 2 for any other mode. In a mode other than NORMAL the point is not
                // read and keeps its previous value, which may be null.
                norm_Relearn_mode = (NormalRelearnModeEnum)cmd[PCDLRN.ENUM_FIELD_TYPES.NORM_RELEARN, 0];
                if (norm_Relearn_mode == NormalRelearnModeEnum.NORMAL)
                {
                    point = new Point();
                    point.X = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0));
                    point.Y = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0));
                    point.Z = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0));
                }
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_INCREMENT)
            {
                type = MoveType.MOVE_INCREMENT;
                point = new Point();
                point.X = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0));
                point.Y = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0));
                point.Z = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0));
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_CIRCULAR)
            {
                // Circular, sync, clear-plane and clear-point moves carry no values here; only
                // Type is recorded.
                type = MoveType.MOVE_CIRCULAR;
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_ROTAB)
            {
                type = MoveType.MOVE_ROTAB;
                // The rotation direction is read as a toggle index and cast to RotationTypeEnum;
                // toPcdmisCommand writes it back with the same integer.
                this.rotateAngle = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 0));
                this.rotateType = (RotationTypeEnum)cmd[PCDLRN.ENUM_FIELD_TYPES.ROTATION_TYPE, 0];
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_SYNC)
            {
                type = MoveType.MOVE_SYNC;
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_CLEARP)
            {
                // The OBTYPE MOVE_CLEARP maps to MoveType.MOVE_CLEARPLANE; CreateCommand maps it
                // back the other way.
                type = MoveType.MOVE_CLEARPLANE;
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_EXCLUSIVE)
            {
                type = MoveType.MOVE_EXCLUSIVE;
                string excludeStr = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.EXCLUSION_ZONE, 0);
                // Only the exact text "ON" turns the zone on. When it is off, the corner points
                // keep whatever values they held before.
                useExclusionZone = excludeStr == "ON";
                if (useExclusionZone)
                {
                    cornerPoint1 = new Point();
                    cornerPoint2 = new Point();
                    cornerPoint1.X = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SX, 0));
                    cornerPoint1.Y = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SY, 0));
                    cornerPoint1.Z = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SZ, 0));
                    cornerPoint2.X = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EX, 0));
                    cornerPoint2.Y = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EY, 0));
                    cornerPoint2.Z = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EZ, 0));
                }               
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_ALL)
            {
                type = MoveType.MOVE_ALL;
                xYZValue = new Point();
                iJKValue = new Point();
                // The REF_ID text is kept as the tip value, and the TIP_I, TIP_J and TIP_K fields
                // fill iJKValue.
                tipValue = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
                xYZValue.X = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0));
                xYZValue.Y = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0));
                xYZValue.Z = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0));
                iJKValue.X = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.TIP_I, 0));
                iJKValue.Y = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.TIP_J, 0));
                iJKValue.Z = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.TIP_K, 0));
                this.rotateAngle = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_ANGLE, 0));
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_CLEARPOINT)
            {
                type = MoveType.MOVE_CLEARPOINT;
                return true;
            }
            else
            {
                // For an unsupported command type, Type becomes MOVE_ALL and false is returned; no
                // other field changes. The fallback in toPcdmisCommand sets MOVE_POINT instead.
                this.type = MoveType.MOVE_ALL;
                return false;
            }

        }

        /// <summary>
        /// The branch is chosen by cmd.Type, not by this.type, and each branch also sets this.type
        /// to match. Writing into a command of a different kind therefore changes this object's
        /// Type.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type == PCDLRN.OBTYPE.MOVE_POINT)
            {
                type = MoveType.MOVE_POINT;
                if (this.norm_Relearn_mode == NormalRelearnModeEnum.NORMAL)
                {
                    // Toggle 1 stands for NORMAL, matching the read side; for any other mode only
                    // toggle 2 is written and no coordinates.
                    cmd.SetToggleString(1, PCDLRN.ENUM_FIELD_TYPES.NORM_RELEARN, 0);
                    if (!string.IsNullOrEmpty(MoveXExpr))
                    {
                        // For example, MoveXExpr "NA" writes SetExpression("") to THEO_X,
                        // MoveXExpr null writes point.X as text, and any other text is written as
                        // the expression itself. The Y and Z blocks below follow the same rule.
                        if (MoveXExpr == "NA")
                        {
                            cmd.SetExpression("", PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0);
                        }
                        else
                        {
                            cmd.SetExpression(MoveXExpr, PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0);
                        }
                    }
                    else
                    {
                        cmd.PutText(this.point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0);
                    }

                    if (!string.IsNullOrEmpty(MoveYExpr))
                    {
                        if (MoveYExpr == "NA")
                        {
                            cmd.SetExpression("", PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0);
                        }
                        else
                        {
                            cmd.SetExpression(MoveYExpr, PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0);
                        }
                    }
                    else
                    {
                        cmd.PutText(this.point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0);
                    }

                    if (!string.IsNullOrEmpty(MoveZExpr))
                    {
                        if (MoveZExpr == "NA")
                        {
                            cmd.SetExpression("", PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0);
                        }
                        else
                        {
                            cmd.SetExpression(MoveZExpr, PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0);
                        }
                    }
                    else
                    {
                        cmd.PutText(this.point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0);
                    }
                }
                else
                {
                    cmd.SetToggleString(2, PCDLRN.ENUM_FIELD_TYPES.NORM_RELEARN, 0);
                }

                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_INCREMENT)
            {
                type = MoveType.MOVE_INCREMENT;
                // MOVE_INCREMENT always writes the three point coordinates as plain text; no
                // expressions apply here.
                cmd.PutText(this.point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0);
                cmd.PutText(this.point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0);
                cmd.PutText(this.point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0);
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_CIRCULAR)
            {
                type = MoveType.MOVE_CIRCULAR;
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_ROTAB)
            {
                type = MoveType.MOVE_ROTAB;
                // The angle text and the rotation toggle are written to the same fields
                // fromPcdmisCommand reads them from.
                cmd.PutText(this.rotateAngle.ToString(), PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 0);
                cmd.SetToggleString((int)this.rotateType, PCDLRN.ENUM_FIELD_TYPES.ROTATION_TYPE, 0);
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_SYNC)
            {
                type = MoveType.MOVE_SYNC;
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_CLEARP)
            {
                type = MoveType.MOVE_CLEARPLANE;
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_EXCLUSIVE)
            {
                type = MoveType.MOVE_EXCLUSIVE;
                if (useExclusionZone)
                {
                    // Toggle 2 turns the zone on and writes both corners; toggle 1 turns it off
                    // and writes no corner fields.
                    cmd.SetToggleString(2, PCDLRN.ENUM_FIELD_TYPES.EXCLUSION_ZONE, 0);
                    cmd.PutText(this.cornerPoint1.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SX, 0);
                    cmd.PutText(this.cornerPoint1.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SY, 0);
                    cmd.PutText(this.cornerPoint1.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SZ, 0);
                    cmd.PutText(this.cornerPoint2.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EX, 0);
                    cmd.PutText(this.cornerPoint2.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EY, 0);
                    cmd.PutText(this.cornerPoint2.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EZ, 0);
                }
                else
                {
                    cmd.SetToggleString(1, PCDLRN.ENUM_FIELD_TYPES.EXCLUSION_ZONE, 0);
                }
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_ALL)
            {
                type = MoveType.MOVE_ALL;
                // tipValue, xYZValue and iJKValue are set only by reading a MOVE_ALL command or by
                // assigning the properties; those never set are left as they are in the command.
                if (this.tipValue != null) cmd.PutText(this.tipValue.ToString(), PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
                if (this.xYZValue != null)
                {
                    cmd.PutText(this.xYZValue.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0);
                    cmd.PutText(this.xYZValue.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0);
                    cmd.PutText(this.xYZValue.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0);
                }
                if (this.iJKValue != null)
                {
                    cmd.PutText(this.iJKValue.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.TIP_I, 0);
                    cmd.PutText(this.iJKValue.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.TIP_J, 0);
                    cmd.PutText(this.iJKValue.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.TIP_K, 0);
                }
                // The angle is written even when the point and tip fields are skipped; its default
                // is 0.
                cmd.PutText(this.rotateAngle.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_ANGLE, 0);
                return true;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.MOVE_CLEARPOINT)
            {
                type = MoveType.MOVE_CLEARPOINT;
                return true;
            }
            else
            {
                // For an unsupported command, Type becomes MOVE_POINT and false is returned, and
                // nothing is written to the command.
                this.type = MoveType.MOVE_POINT;
                return false;
            }
        }

        /// <summary>
        /// Turns Type into an OBTYPE, with MOVE_CLEARPLANE mapping to MOVE_CLEARP; a Type with no
        /// branch throws NotSupportedException. Because the added command has the matching type,
        /// toPcdmisCommand runs the branch for this Type, and its bool result is ignored.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = null;
            if (this.type == MoveType.MOVE_POINT)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_POINT, true);
            }
            else if (this.type == MoveType.MOVE_INCREMENT)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_INCREMENT, true);
            }
            else if (this.type == MoveType.MOVE_CIRCULAR)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_CIRCULAR, true);
            }
            else if (this.type == MoveType.MOVE_ROTAB)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_ROTAB, true);
            }
            else if (this.type == MoveType.MOVE_SYNC)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_SYNC, true);
            }
            else if (this.type == MoveType.MOVE_CLEARPLANE)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_CLEARP, true);
            }
            else if (this.type == MoveType.MOVE_EXCLUSIVE)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_EXCLUSIVE, true);
            }
            else if (this.type == MoveType.MOVE_ALL)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_ALL, true);
            }
            else if (this.type == MoveType.MOVE_CLEARPOINT)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_CLEARPOINT, true);
            }
            else
            {
                throw new NotSupportedException();
            }

            // If Add returned null, toPcdmisCommand is skipped and null is returned.
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        /// <summary>
        /// Deep-copies the points and copies the Move*Expr strings.
        /// </summary>
        public override object Clone()
        {
            // Enum and number fields are copied by value, while tipValue and the expression
            // strings are shared by reference. Each Point clone is cast with as.
            return new Move {
                Type = type,
                Point = this.Point?.Clone() as Point,
                Norm_Relearn_mode = norm_Relearn_mode,
                RotateType = rotateType,
                RotateAngle = rotateAngle,
                UseExclusionZone = useExclusionZone,
                CornerPoint1 = cornerPoint1?.Clone() as Point,
                CornerPoint2 = cornerPoint2?.Clone() as Point,
                TipValue = tipValue,
                XYZValue = xYZValue?.Clone() as Point,
                IJKValue = iJKValue?.Clone() as Point,
                MoveXExpr = MoveXExpr,
                MoveYExpr = MoveYExpr,
                MoveZExpr = MoveZExpr,
            };
        }

        /// <summary>
        /// Returns 0 or -1 only. The kinds without a branch below (circular, sync, clear-plane and
        /// clear-point) count as equal whenever their types match.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is Move)
            {
                Move move = obj as Move;
                if (this.type != move.Type)
                {
                    return -1;
                }
                else
                {
                    if(this.type == MoveType.MOVE_POINT)
                    {
                        if(this.norm_Relearn_mode != move.Norm_Relearn_mode)
                        {
                            return -1;
                        }
                        else
                        {
                            // With matching modes, the result is whatever Point.CompareTo returns.
                            // When this.point is null, control falls through to 0, whatever the
                            // other move's point holds.
                            if(this.point != null)
                            {
                                return this.point.CompareTo(move.Point);
                            }
                        }
                    }
                    else if(this.type== MoveType.MOVE_INCREMENT)
                    {
                        // Requires this.point to be non-null, because it is dereferenced without a
                        // check.
                        if(this.point.CompareTo(move.Point) != 0)
                        {
                            return -1;
                        }
                    }
                    else if(this.type == MoveType.MOVE_ROTAB)
                    {
                        // Uses >= against 0.00001, so a difference of exactly that amount counts
                        // as unequal. For example, angles 90 and 90.000005 compare equal.
                        if(this.RotateType != move.RotateType 
                            || Math.Abs(this.rotateAngle - move.RotateAngle) >= 0.00001)
                        {
                            return -1;
                        }
                    }
                    else if(this.type== MoveType.MOVE_EXCLUSIVE)
                    {
                        if(this.useExclusionZone != move.UseExclusionZone)
                        {
                            return -1;
                        }
                        else
                        {
                            // A null corner on this side skips that corner's check, so only the
                            // corners present here are compared.
                            if(this.cornerPoint1 != null && this.cornerPoint1.CompareTo(move.CornerPoint1) != 0)
                                return -1;
                            if (this.cornerPoint2 != null && this.cornerPoint2.CompareTo(move.CornerPoint2) != 0)
                                return -1;
                        }
                    }
                    else if(this.type == MoveType.MOVE_ALL)
                    {
                        // Tip values are compared with string ==, which is ordinal and
                        // case-sensitive, and the angles must be exactly equal. xYZValue and
                        // iJKValue on this side must be non-null.
                        if (this.tipValue != move.tipValue
                            || this.RotateAngle != move.RotateAngle
                            || this.xYZValue.CompareTo(move.xYZValue) != 0
                            || this.iJKValue.CompareTo(move.iJKValue) != 0)
                        {
                            return -1;
                        }
                    }
                  

                    return 0;
                }
            }
            return -1;
        }
    }
}

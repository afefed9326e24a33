/*
 * Converts between PC-DMIS move commands and a Move object that keeps the move kind and the fields
 * each kind carries. FromPcdmisCommand branches on the command type, records the kind and the
 * enabled state, and parses numeric text with the invariant culture. ToPcdmisCommand writes the
 * same fields back to a command of the matching type. CreateCommand chooses which command to add
 * from the stored kind, so Type must be set first; it then fills the new command through
 * ToPcdmisCommand. Clone copies the points deeply, and CompareTo tests the fields of each kind for
 * equality.
 */
using PcDmisDispatcher.Enum;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace PcDmisDispatcher.Moves
{
    //MOVE / POINT
    //MOVE / INCREMENT
    //MOVE / CIRCULAR
    //MOVE / ROTAB,270,CLOCKWISE
    //MOVE / SYNC
    //MOVE / CLEARPLANE
    //MOVE / EXCLUSIVE
    public class Move : Features.Element
    {
        /// <summary>
        /// Set from the command type when reading. ToPcdmisCommand overwrites it to match whatever
        /// command it writes, and CreateCommand uses it to choose which command type to add.
        /// </summary>
        private MoveType type;
        /// <summary>
        /// Only in NORMAL mode does a MOVE_POINT read or write coordinates. In any other mode the
        /// point is left untouched.
        /// </summary>
        private NormalRelearnModeEnum norm_Relearn_mode = NormalRelearnModeEnum.NORMAL;
        /// <summary>
        /// Shared by two kinds. For MOVE_ROTAB it holds the angle from the DEC_CHAR field, and for
        /// MOVE_ALL it holds the APPROACH_DIST field's value.
        /// </summary>
        private double rotateAngle;
        private RotationTypeEnum rotateType = RotationTypeEnum.CLOCKWISE;
        /// <summary>
        /// Used by MOVE_POINT in NORMAL mode and by MOVE_INCREMENT. It stays null until it is read
        /// from a command or assigned.
        /// </summary>
        private Features.Point point;
        /// <summary>
        /// Both corner points are filled only for MOVE_EXCLUSIVE when the exclusion zone is ON.
        /// </summary>
        private Features.Point cornerPoint1;
        private Features.Point cornerPoint2;
        /// <summary>
        /// The position and direction values of a MOVE_ALL command.
        /// </summary>
        private Features.Point xYZValue;
        private Features.Point iJKValue;
        /// <summary>
        /// Holds the PROBE3 field text of a MOVE_ALL command.
        /// </summary>
        private string tipValue;
        private bool useExclusionZone;
        public MoveType Type { get => type; set => type = value; }
        public Features.Point Point { get => point; set => point = value; }
        /// <summary>
        /// Consulted only when writing a MOVE_POINT in NORMAL mode. FromPcdmisCommand never sets it
        /// or the three expression strings.
        /// </summary>
        public bool UseExpression { get; set; }
        public string ExpressionX { get; set; }
        public string ExpressionY { get; set; }
        public string ExpressionZ { get; set; }
        public NormalRelearnModeEnum Norm_Relearn_mode { get => norm_Relearn_mode; set => norm_Relearn_mode = value; }
        public double RotateAngle { get => rotateAngle; set => rotateAngle = value; }
        public RotationTypeEnum RotateType { get => rotateType; set => rotateType = value; }
        public Features.Point CornerPoint1 { get => cornerPoint1; set => cornerPoint1 = value; }
        public Features.Point CornerPoint2 { get => cornerPoint2; set => cornerPoint2 = value; }
        public bool UseExclusionZone { get => useExclusionZone; set => useExclusionZone = value; }
        public Features.Point XYZValue { get => xYZValue; set => xYZValue = value; }
        public Features.Point IJKValue { get => iJKValue; set => iJKValue = value; }
        public string TipValue { get => tipValue; set => tipValue = value; }
        /// <summary>
        /// A new list of ten types is built on each access. FromPcdmisCommand reads eight of them
        /// and ToPcdmisCommand writes nine, adding MOVE_CLEARPOINT; for MOVE_RANDOM both return
        /// false.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>() { OBTYPE.COMMAND_TYPE_MOVE_ALL, OBTYPE.COMMAND_TYPE_MOVE_CIRCULAR, OBTYPE.COMMAND_TYPE_MOVE_CLEARPLANE, OBTYPE.COMMAND_TYPE_MOVE_EXCLUSIVE,
                                                                  OBTYPE.COMMAND_TYPE_MOVE_INCREMENT, OBTYPE.COMMAND_TYPE_MOVE_RANDOM, OBTYPE.COMMAND_TYPE_MOVE_POINT, OBTYPE.COMMAND_TYPE_MOVE_ROTAB, OBTYPE.COMMAND_TYPE_MOVE_SYNC, OBTYPE.COMMAND_TYPE_MOVE_CLEARPOINT};
        public Move()
        {
        }
        public Move(Command cmd)
        {
            FromPcdmisCommand(cmd);
        }
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_POINT)
            {
                Disabled = !cmd.Marked;
                type = MoveType.MOVE_POINT;

                // The toggle value is cast straight to the enum. When the mode is not NORMAL the
                // point is not read and keeps its earlier value, which may be null.
                norm_Relearn_mode = (NormalRelearnModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.COMMAND_FIELD_DIG_BIT4);
                if (norm_Relearn_mode == NormalRelearnModeEnum.NORMAL)
                {
                    point = new Features.Point();
                    point.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE1), CultureInfo.InvariantCulture);
                    point.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE2), CultureInfo.InvariantCulture);
                    point.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE3), CultureInfo.InvariantCulture);
                }
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_INCREMENT)
            {
                Disabled = !cmd.Marked;
                type = MoveType.MOVE_INCREMENT;

                point = new Features.Point();
                point.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE1), CultureInfo.InvariantCulture);
                point.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE2), CultureInfo.InvariantCulture);
                point.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE3), CultureInfo.InvariantCulture);
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_CIRCULAR)
            {
                Disabled = !cmd.Marked;
                type = MoveType.MOVE_CIRCULAR;

                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_ROTAB)
            {
                Disabled = !cmd.Marked;
                type = MoveType.MOVE_ROTAB;
                // The angle comes from the DEC_CHAR text and the direction from the PLUS_MINUS
                // toggle. ToPcdmisCommand writes both back from the same fields.
                rotateAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_DEC_CHAR), CultureInfo.InvariantCulture);
                rotateType = (RotationTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.COMMAND_FIELD_PLUS_MINUS); ;
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_SYNC)
            {
                Disabled = !cmd.Marked;
                type = MoveType.MOVE_SYNC;

                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_CLEARPLANE)
            {
                Disabled = !cmd.Marked;
                type = MoveType.MOVE_CLEARPLANE;

                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_EXCLUSIVE)
            {
                Disabled = !cmd.Marked;
                type = MoveType.MOVE_EXCLUSIVE;
                var useExclusionZoneText = cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_ON_OFF);
                // Only the exact text "ON" turns the zone on. Any other text turns it off and
                // leaves the corner points as they were.
                useExclusionZone = useExclusionZoneText == "ON";
                if (useExclusionZone)
                {
                    cornerPoint1 = new Features.Point();
                    cornerPoint2 = new Features.Point();

                    // The six corner coordinates come in order: the X, Y and Z of the first
                    // corner, then the X, Y and Z of the second, spread over TARGET_1 and
                    // MNEMONIC1 to MNEMONIC5.
                    cornerPoint1.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_TARGET_1), CultureInfo.InvariantCulture);
                    cornerPoint1.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC1), CultureInfo.InvariantCulture);
                    cornerPoint1.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC2), CultureInfo.InvariantCulture);
                    cornerPoint2.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC3), CultureInfo.InvariantCulture);
                    cornerPoint2.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC4), CultureInfo.InvariantCulture);
                    cornerPoint2.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC5), CultureInfo.InvariantCulture);
                }
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_ALL)
            {
                Disabled = !cmd.Marked;
                type = MoveType.MOVE_ALL;
                xYZValue = new Features.Point();
                iJKValue = new Features.Point();

                tipValue = cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_PROBE3);
                xYZValue.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE1), CultureInfo.InvariantCulture);
                xYZValue.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE2), CultureInfo.InvariantCulture);
                xYZValue.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE3), CultureInfo.InvariantCulture);
                iJKValue.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_UVW1), CultureInfo.InvariantCulture);
                iJKValue.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_UVW2), CultureInfo.InvariantCulture);
                iJKValue.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_UVW3), CultureInfo.InvariantCulture);
                // The approach distance is kept in rotateAngle and written back from it.
                rotateAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_APPROACH_DIST), CultureInfo.InvariantCulture);
                return true;
            }
            // An unrecognised command still sets the kind to MOVE_ALL before returning false. All
            // other fields are left as they were.
            type = MoveType.MOVE_ALL;
            return false;
        }
        /// <summary>
        /// The command's own type decides which branch runs, and type is overwritten to match it.
        /// An unrecognised command sets type to MOVE_POINT and returns false, which differs from
        /// the MOVE_ALL fallback used when reading.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_POINT)
            {
                type = MoveType.MOVE_POINT;
                if (norm_Relearn_mode == NormalRelearnModeEnum.NORMAL)
                {
                    // Writes fixed toggle indexes: 1 for NORMAL and 2 for any other mode, rather
                    // than the enum's cast value.
                    cmd.SetToggleString(1, ENUM_FIELD_TYPES.COMMAND_FIELD_DIG_BIT4);

                    // With expressions on, the three expression strings go into the value fields
                    // and point is not used, so it may be null.
                    if (UseExpression)
                    {
                        cmd.SetExpression(ExpressionX, ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE1);
                        cmd.SetExpression(ExpressionY, ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE2);
                        cmd.SetExpression(ExpressionZ, ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE3);
                    }
                    else
                    {
                        // point must be non-null here, or the call throws.
                        cmd.PutText(point.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE1);
                        cmd.PutText(point.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE2);
                        cmd.PutText(point.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE3);
                    }
                }
                else
                {
                    cmd.SetToggleString(2, ENUM_FIELD_TYPES.COMMAND_FIELD_DIG_BIT4);                                  
                }
                
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_INCREMENT)
            {
                type = MoveType.MOVE_INCREMENT;
                // Needs point to be set, as MOVE_INCREMENT writes it with no null check.
                cmd.PutText(point.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE1);
                cmd.PutText(point.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE2);
                cmd.PutText(point.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE3);
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_CIRCULAR)
            {
                type = MoveType.MOVE_CIRCULAR;
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_ROTAB)
            {
                type = MoveType.MOVE_ROTAB;
                cmd.PutText(rotateAngle.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_DEC_CHAR);
                // The direction enum is cast to int for the toggle, mirroring the cast used when
                // reading.
                cmd.SetToggleString((int)rotateType, ENUM_FIELD_TYPES.COMMAND_FIELD_PLUS_MINUS);
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_SYNC)
            {
                type = MoveType.MOVE_SYNC;
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_CLEARPLANE)
            {
                type = MoveType.MOVE_CLEARPLANE;
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_EXCLUSIVE)
            {
                type = MoveType.MOVE_EXCLUSIVE;
                // Writes toggle 2 when the zone is on and 1 when it is off. When on, both corner
                // points must be non-null.
                if (useExclusionZone)
                {
                    cmd.SetToggleString(2, ENUM_FIELD_TYPES.COMMAND_FIELD_ON_OFF);
                    cmd.PutText(cornerPoint1.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_TARGET_1);
                    cmd.PutText(cornerPoint1.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC1);
                    cmd.PutText(cornerPoint1.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC2);
                    cmd.PutText(cornerPoint2.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC3);
                    cmd.PutText(cornerPoint2.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC4);
                    cmd.PutText(cornerPoint2.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_MNEMONIC5);
                }
                else
                {
                    cmd.SetToggleString(1, ENUM_FIELD_TYPES.COMMAND_FIELD_ON_OFF);
                }
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_ALL)
            {
                type = MoveType.MOVE_ALL;
                // tipValue, xYZValue and iJKValue must all be non-null, since each one is
                // dereferenced.
                cmd.PutText(tipValue.ToString(), ENUM_FIELD_TYPES.COMMAND_FIELD_PROBE3);
                cmd.PutText(xYZValue.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE1);
                cmd.PutText(xYZValue.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE2);
                cmd.PutText(xYZValue.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_VALUE3);
                cmd.PutText(iJKValue.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_UVW1);
                cmd.PutText(iJKValue.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_UVW2);
                cmd.PutText(iJKValue.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_UVW3);
                cmd.PutText(rotateAngle.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.COMMAND_FIELD_APPROACH_DIST);
                return true;
            }
            else if (cmd.Type == OBTYPE.COMMAND_TYPE_MOVE_CLEARPOINT)
            {
                // A MOVE_CLEARPOINT writes no fields. Only the kind is recorded.
                type = MoveType.MOVE_CLEARPOINT;
                return true;
            }
            type = MoveType.MOVE_POINT;
            return false;
        }
        /// <summary>
        /// Maps the stored kind to the command type that is added, and throws NotSupportedException
        /// for any other MoveType value before anything is added. The new command is then filled by
        /// ToPcdmisCommand, which checks the command's own type.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            PartProgram = partProgram;
            Command cmd = null;
            if (type == MoveType.MOVE_POINT)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_POINT);

            }
            else if (type == MoveType.MOVE_INCREMENT)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_INCREMENT);

            }
            else if (type == MoveType.MOVE_CIRCULAR)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_CIRCULAR);

            }
            else if (type == MoveType.MOVE_ROTAB)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_ROTAB);

            }
            else if (type == MoveType.MOVE_SYNC)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_SYNC);

            }
            else if (type == MoveType.MOVE_CLEARPLANE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_CLEARPLANE);

            }
            else if (type == MoveType.MOVE_EXCLUSIVE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_EXCLUSIVE);

            }
            else if (type == MoveType.MOVE_ALL)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_ALL);

            }
            else if (type == MoveType.MOVE_CLEARPOINT)
            {
                cmd = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MOVE_CLEARPOINT);
            }
            else
            {
                throw new NotSupportedException();
            }
            if (cmd != null)
            {
                // MOVE_CLEARPOINT writes no fields in ToPcdmisCommand. Its command is added but its
                // fields are left at the software's defaults.
                ToPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        /// <summary>
        /// Stores the id map, then defers to the single-argument overload.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
        /// <summary>
        /// Points are copied through their own Clone when they are non-null. Only the members
        /// listed here are carried over; base-class state such as Disabled is not set on the copy.
        /// </summary>
        public override object Clone()
        {
            return new Move
            {
                Type = type,
                Point = (Features.Point)point?.Clone(),
                UseExpression = UseExpression,
                ExpressionX = ExpressionX,
                ExpressionY = ExpressionY,
                ExpressionZ = ExpressionZ,
                Norm_Relearn_mode = norm_Relearn_mode,
                RotateType = rotateType,
                RotateAngle = rotateAngle,
                UseExclusionZone = useExclusionZone,
                CornerPoint1 = (Features.Point)cornerPoint1?.Clone(),
                CornerPoint2 = (Features.Point)cornerPoint2?.Clone(),
                TipValue = tipValue,
                XYZValue = (Features.Point)xYZValue?.Clone(),
                IJKValue = (Features.Point)iJKValue?.Clone()
            };
        }

        /// <summary>
        /// Tests for equality only and returns 0 or -1, never a positive value. Moves of different
        /// kinds always give -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is Move)
            {
                Move m = obj as Move;
                if (type != m.Type)
                {
                    return -1;
                }
                // Equal relearn modes are required. After that, a null point on this side counts
                // as equal whatever the other side holds, while a non-null point is compared with
                // the other's point.
                if (type ==  MoveType.MOVE_POINT)
                {
                    if (norm_Relearn_mode == m.Norm_Relearn_mode)
                    {
                        if (point != null)
                        {
                            return point.CompareTo(m.point);
                        }
                        return 0;
                    }
                    return -1;
                }
                else if (type == MoveType.MOVE_INCREMENT)
                {
                    // Dereferences this side's point, so a MOVE_INCREMENT without a point throws
                    // here.
                    if (point.CompareTo(m.point) == 0)
                    {
                        return 0;
                    }
                    return -1;
                }
                else if (type == MoveType.MOVE_ROTAB)
                {
                    // Angles match within the base epsilon, and the directions must match exactly.
                    // For example, 270 clockwise against 90 clockwise gives -1.
                    if (rotateType == m.RotateType && Math.Abs(rotateAngle - m.rotateAngle) < epsilon)
                    {
                        return 0;
                    }
                    return -1;
                }
                else if (type == MoveType.MOVE_EXCLUSIVE)
                {
                    // Because && binds tighter than ||, a corner point is compared only when this
                    // side's corner is non-null. Two moves with the zone off and no corners give
                    // 0.
                    if (useExclusionZone != m.UseExclusionZone || cornerPoint1 != null && cornerPoint1.CompareTo(m.CornerPoint1) != 0 || cornerPoint2 != null && cornerPoint2.CompareTo(m.CornerPoint2) != 0)
                    {
                        return -1;
                    }
                    return 0;
                }
                else if (type == MoveType.MOVE_ALL)
                {
                    // The tip text and the angle must match exactly, with no epsilon, and both
                    // points are compared. Both xYZValue and iJKValue must be non-null on this
                    // side.
                    if (tipValue == m.tipValue && RotateAngle == m.RotateAngle && xYZValue.CompareTo(m.xYZValue) == 0 && iJKValue.CompareTo(m.iJKValue) == 0)
                    {
                        return 0;
                    }
                    return -1;
                }

                // MOVE_CIRCULAR, MOVE_SYNC, MOVE_CLEARPLANE and MOVE_CLEARPOINT carry no compared
                // fields, so two moves of the same such kind always give 0.
                return 0;
            }

            return -1;
        }
    }
}

using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class to represent a general Move command.
    /// </summary>
    public class Move : Element
    {
        #region private properties
        /// <summary>
        /// Decides which OBTYPE CreateCommand adds, and which of the fields below matter for
        /// reading, writing and comparing.
        /// </summary>
        private MoveType type;  // type of move
        private NormalRelearnModeEnum norm_Relearn_mode = NormalRelearnModeEnum.NORMAL;  // mode normal or relearn
        private double rotateAngle;     // angle of rotation
        private RotationTypeEnum rotateType = RotationTypeEnum.CLOCKWISE;   // direction of rotation
        /// <summary>
        /// Only set for MOVE_POINT in NORMAL mode and for MOVE_INCREMENT. It stays null otherwise.
        /// </summary>
        private Point point;    // value of the point to measure
        /// <summary>
        /// The corner points are only set when the exclusion zone is ON, so they may be null.
        /// </summary>
        private Point cornerPoint1; // corner point 1 for exclusion zone
        private Point cornerPoint2; // corner point 2 for exclusion zone
        private Point xYZValue; // position of move all
        private Point iJKValue; // vector of move all
        private string tipValue;    // tip number for move all
        private bool useExclusionZone;  // use exclusive zone or not
        #endregion

        #region public properties
        /// <summary>
        /// Property to set/get the type of move.
        /// </summary>
        public MoveType Type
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
        /// Property to set/get the position of a point.
        /// </summary>
        public Point Point
        {
            get
            {
                return point;
            }
            set
            {
                point = value;
            }
        }

        /// <summary>
        /// Property to set/get the measurement mode.
        /// </summary>
        public NormalRelearnModeEnum Norm_Relearn_mode
        {
            get
            {
                return norm_Relearn_mode;
            }
            set
            {
                norm_Relearn_mode = value;
            }
        }

        /// <summary>
        /// Property to set/get the angle value for read tab.
        /// </summary>
        public double RotateAngle
        {
            get
            {
                return rotateAngle;
            }
            set
            {
                rotateAngle = value;
            }
        }

        /// <summary>
        /// Property to set/get the rotation direction.
        /// </summary>
        public RotationTypeEnum RotateType
        {
            get
            {
                return rotateType;
            }
            set
            {
                rotateType = value;
            }
        }


        /// <summary>
        /// Property to set/get the first corner point for exclusive zone.
        /// </summary>
        public Point CornerPoint1
        {
            get
            {
                return cornerPoint1;
            }
            set
            {
                cornerPoint1 = value;
            }
        }


        /// <summary>
        /// Property to set/get the 2nd corner point for exclusive zone.
        /// </summary>
        public Point CornerPoint2
        {
            get
            {
                return cornerPoint2;
            }
            set
            {
                cornerPoint2 = value;
            }
        }


        /// <summary>
        /// Property to set/get the use of  an exclusion zone.
        /// </summary>
        public bool UseExclusionZone
        {
            get
            {
                return useExclusionZone;
            }
            set
            {
                useExclusionZone = value;
            }
        }


        /// <summary>
        /// Property to set/get the position to use for compound probe.
        /// </summary>
        public Point XYZValue
        {
            get
            {
                return xYZValue;
            }
            set
            {
                xYZValue = value;
            }
        }


        /// <summary>
        /// Property to set/get the direction vector for compound probe.
        /// </summary>
        public Point IJKValue
        {
            get
            {
                return iJKValue;
            }
            set
            {
                iJKValue = value;
            }
        }

        /// <summary>
        /// Property to set/get the tip number for compound probe.
        /// </summary>
        public string TipValue
        {
            get
            {
                return tipValue;
            }
            set
            {
                tipValue = value;
            }
        }


        /// <summary>
        /// Property to get the command types supported by this element.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                // MOVE_CLEARPOINT is registered here and carries no particular data.
                // It is read and written as MOVE_CLEARPOINT.
                return new List<OBTYPE>() { OBTYPE.MOVE_ALL, OBTYPE.MOVE_CIRCULAR, OBTYPE.MOVE_CLEARP, OBTYPE.MOVE_EXCLUSIVE, OBTYPE.MOVE_INCREMENT, OBTYPE.MOVE_PH9_OFFSET, OBTYPE.MOVE_POINT, OBTYPE.MOVE_ROTAB, OBTYPE.MOVE_SYNC,OBTYPE.MOVE_CLEARPOINT };
            }
        }
        #endregion
        #region constructor
        /// <summary>
        /// Constuctor.
        /// </summary>
        public Move()
        {

        }

        /// <summary>
        /// Constructor: populate the Move based on a Command of type Move.
        /// </summary>
        /// <param name="cmd">Command object used to populate the Move.</param>
        public Move(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }
        #endregion Constructor

        #region Input Output with Command


        /// <summary>
        /// Function to populate the Move based on given PCDMIS command.
        /// </summary>
        /// <param name="cmd">PCDMIS command to be processed.</param>
        /// <returns>True if it succeeds.</returns>
        public override bool fromPcdmisCommand(Command cmd)
        {
            // Skip the command if it is not a valid Move command.
            if (cmd.Type == OBTYPE.MOVE_POINT)
            {
                type = MoveType.MOVE_POINT;
                // get the mode : normal or relearn
                norm_Relearn_mode = (NormalRelearnModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.NORM_RELEARN, 0);
                if (norm_Relearn_mode == NormalRelearnModeEnum.NORMAL)
                {
                    // get the position if normal mode
                    point = new Point();
                    point.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_X, 0));
                    point.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Y, 0));
                    point.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Z, 0));
                }
                return true;

            }
            if (cmd.Type == OBTYPE.MOVE_INCREMENT)
            {
                this.type = MoveType.MOVE_INCREMENT;
                // get the position
                point = new Point();
                point.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_X, 0));
                point.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Y, 0));
                point.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Z, 0));
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_CIRCULAR)
            {
                this.type = MoveType.MOVE_CIRCULAR;
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_ROTAB)
            {
                this.type = MoveType.MOVE_ROTAB;
                // get the angle
                rotateAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.ANGLE_OFFSET, 0));
                // get the rotation direction
                rotateType = (RotationTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ROTATION_TYPE, 0);
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_SYNC)
            {
                this.type = MoveType.MOVE_SYNC;
                //no particular data to fill
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_CLEARP)
            {
                this.type = MoveType.MOVE_CLEARPLANE;
                //no particular data to fill
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_EXCLUSIVE)
            {
                this.type = MoveType.MOVE_EXCLUSIVE;
                // get the exclusion zone usage
                string useExcl = cmd.GetText(ENUM_FIELD_TYPES.EXCLUSION_ZONE, 0);
                // Exact text match: any text other than "ON", including "on", counts as off.
                this.useExclusionZone = (useExcl == "ON");
                // get the corner if exclusion zone is ON
                if (this.useExclusionZone)
                {
                    cornerPoint1 = new Point();
                    cornerPoint2 = new Point();
                    cornerPoint1.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_SX, 0));
                    cornerPoint1.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_SY, 0));
                    cornerPoint1.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_SZ, 0));
                    cornerPoint2.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_EX, 0));
                    cornerPoint2.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_EY, 0));
                    cornerPoint2.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_EZ, 0));
                }
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_ALL)
            {
                this.type = MoveType.MOVE_ALL;
                xYZValue = new Point();
                iJKValue = new Point();
                // The tip is kept as raw text, with no conversion to a number.
                tipValue = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
                xYZValue.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_X, 0));
                xYZValue.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Y, 0));
                xYZValue.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Z, 0));
                iJKValue.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_I, 0));
                iJKValue.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_J, 0));
                iJKValue.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_K, 0));
                rotateAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_ANGLE, 0));
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_CLEARPOINT)
            {
                this.type = MoveType.MOVE_CLEARPOINT;
                //no particular data to fill
                return true;
            }
            // not valid command type
            this.type = MoveType.MOVE_ALL;
            return false;
        }


        /// <summary>
        /// Function to populate a valid PC-DMIS command starting from the Move class.
        /// Role normally used by the function CreateCommand of the Move class.
        /// </summary>
        /// <param name="cmd">An initialized PC-DMIS command which is part of an open part program.</param>
        /// <returns>True if it succeds.</returns>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            // populate only a valid move command
            if (cmd.Type == OBTYPE.MOVE_POINT)
            {
                // The type is taken from the command, so writing into a command of another move
                // type changes this element's type as a side effect.
                this.type = MoveType.MOVE_POINT;
                if (norm_Relearn_mode == NormalRelearnModeEnum.NORMAL)
                {
                    // Toggle 1 writes NORMAL and 2 writes RELEARN. These indices are literal, not
                    // taken from NormalRelearnModeEnum.
                    cmd.SetToggleString(1, ENUM_FIELD_TYPES.NORM_RELEARN, 0);
                    // ToString uses the current culture, so the text written must parse back under
                    // the same culture.
                    cmd.PutText(point.X.ToString(), ENUM_FIELD_TYPES.THEO_X, 0);
                    cmd.PutText(point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, 0);
                    cmd.PutText(point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, 0);
                }
                else
                    cmd.SetToggleString(2, ENUM_FIELD_TYPES.NORM_RELEARN, 0);
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_INCREMENT)
            {
                this.type = MoveType.MOVE_INCREMENT;
                cmd.PutText(point.X.ToString(), ENUM_FIELD_TYPES.THEO_X, 0);
                cmd.PutText(point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, 0);
                cmd.PutText(point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, 0);
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_CIRCULAR)
            {
                this.type = MoveType.MOVE_CIRCULAR;
                //in this case we don't get nothing else to populate in the commmand
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_ROTAB)
            {
                this.type = MoveType.MOVE_ROTAB;
                cmd.PutText(rotateAngle.ToString(), ENUM_FIELD_TYPES.ANGLE_OFFSET, 0);
                // The enum value is passed as the toggle index, so RotationTypeEnum must line up
                // with the PC-DMIS toggle.
                cmd.SetToggleString((int)rotateType, ENUM_FIELD_TYPES.ROTATION_TYPE, 0);
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_SYNC)
            {
                this.type = MoveType.MOVE_SYNC;
                //no particular data to fill
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_CLEARP)
            {
                this.type = MoveType.MOVE_CLEARPLANE;
                //no particular data to fill
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_EXCLUSIVE)
            {
                this.type = MoveType.MOVE_EXCLUSIVE;
                // get the exclusion zone usage
                if (this.useExclusionZone)
                {
                    // Toggle 2 turns the exclusion zone on and 1 turns it off, matching the "ON"
                    // text checked when reading.
                    cmd.SetToggleString(2, ENUM_FIELD_TYPES.EXCLUSION_ZONE, 0);
                    cmd.PutText(cornerPoint1.X.ToString(), ENUM_FIELD_TYPES.THEO_SX, 0);
                    cmd.PutText(cornerPoint1.Y.ToString(), ENUM_FIELD_TYPES.THEO_SY, 0);
                    cmd.PutText(cornerPoint1.Z.ToString(), ENUM_FIELD_TYPES.THEO_SZ, 0);
                    cmd.PutText(cornerPoint2.X.ToString(), ENUM_FIELD_TYPES.THEO_EX, 0);
                    cmd.PutText(cornerPoint2.Y.ToString(), ENUM_FIELD_TYPES.THEO_EY, 0);
                    cmd.PutText(cornerPoint2.Z.ToString(), ENUM_FIELD_TYPES.THEO_EZ, 0);
                }
                else
                    // set the toggle to not use the exclusion zone
                    cmd.SetToggleString(1, ENUM_FIELD_TYPES.EXCLUSION_ZONE, 0);
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_ALL)
            {
                this.type = MoveType.MOVE_ALL;
                // Fields that were never set, for example on a new Move whose Type was set to
                // MOVE_ALL, are left as they are in the command.
                if (tipValue != null) cmd.PutText(tipValue.ToString(), ENUM_FIELD_TYPES.REF_ID, 0);
                if (xYZValue != null)
                {
                    cmd.PutText(xYZValue.X.ToString(), ENUM_FIELD_TYPES.THEO_X, 0);
                    cmd.PutText(xYZValue.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, 0);
                    cmd.PutText(xYZValue.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, 0);
                }
                if (iJKValue != null)
                {
                    cmd.PutText(iJKValue.X.ToString(), ENUM_FIELD_TYPES.TIP_I, 0);
                    cmd.PutText(iJKValue.Y.ToString(), ENUM_FIELD_TYPES.TIP_J, 0);
                    cmd.PutText(iJKValue.Z.ToString(), ENUM_FIELD_TYPES.TIP_K, 0);
                }
                cmd.PutText(rotateAngle.ToString(), ENUM_FIELD_TYPES.THEO_ANGLE, 0);
                return true;
            }
            if (cmd.Type == OBTYPE.MOVE_CLEARPOINT)
            {
                this.type = MoveType.MOVE_CLEARPOINT;
                //no particular data to fill
                return true;
            }
            // not valid command type
            this.type = MoveType.MOVE_POINT;
            return false;
        }
        #endregion

        #region Input Output with Part Program
        /// <summary>
        /// Function to create a valid PC-DMIS command into a specified part program and populate the command with all the data within the Move.
        /// </summary>
        /// <param name="partProgram">The PC-DMIS part program where the command should be inserted.</param>
        /// <returns>The PC-DMIS command created.</returns>
        public override Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            Command newCommand = null;
            // The boolean argument of Commands.Add is passed as true for every move type.
            if (type == MoveType.MOVE_POINT)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_POINT, true);
            else if (type == MoveType.MOVE_INCREMENT)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_INCREMENT, true);
            else if (type == MoveType.MOVE_CIRCULAR)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_CIRCULAR, true);
            else if (type == MoveType.MOVE_ROTAB)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_ROTAB, true);
            else if (type == MoveType.MOVE_SYNC)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_SYNC, true);
            else if (type == MoveType.MOVE_CLEARPLANE)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_CLEARP, true);
            else if (type == MoveType.MOVE_EXCLUSIVE)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_EXCLUSIVE, true);
            else if (type == MoveType.MOVE_ALL)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_ALL, true);
            else if (type == MoveType.MOVE_CLEARPOINT)
                newCommand = partProgram.Commands.Add(OBTYPE.MOVE_CLEARPOINT, true);
            else throw (new NotSupportedException());
            // populate the command
            if (newCommand != null) this.toPcdmisCommand(ref newCommand);
            return newCommand;
        }
        #endregion

        #region Copy data
        /// <summary>
        /// Function to clone the current element.
        /// </summary>
        /// <returns>An object of the same type of the current element with all the internal properties cloned.</returns>
        public override object Clone()
        {
            Move outputMove = new Move();
            outputMove.Type = this.type;
            // Each Point is cloned, so the copy shares no Point objects with the source. A null
            // Point stays null.
            outputMove.Point = point == null ? null : (Point)point.Clone();
            outputMove.Norm_Relearn_mode= norm_Relearn_mode;    // mode normal or relearn
            outputMove.RotateType= rotateType;
            outputMove.RotateAngle = rotateAngle;     
            
            outputMove.UseExclusionZone = useExclusionZone;  // use exclusive zone or not
            outputMove.CornerPoint1 = cornerPoint1 == null ? null : (Point)cornerPoint1.Clone(); // corner point 1 for exclusion zone
            outputMove.CornerPoint2 = cornerPoint2 == null ? null : (Point)cornerPoint2.Clone(); // corner point 2 for exclusion zone
            outputMove.TipValue = this.tipValue;    // tip number for move all
            outputMove.XYZValue = xYZValue == null ? null : (Point)xYZValue.Clone(); // position of move all
            outputMove.IJKValue = iJKValue == null ? null : (Point)iJKValue.Clone(); // vector of move all

            return outputMove;
        }


        /// <summary>
        /// Function to compare with an unknown object
        /// </summary>
        /// <param name="obj">The unknown object to compare with.</param>
        /// <returns>0 if it's similar.</returns>
        public override int CompareTo(object obj)
        {
            // Only fields that matter for the current move type are compared. For MOVE_CIRCULAR,
            // MOVE_SYNC and MOVE_CLEARPLANE, two moves of the same type always count as equal.
            if (obj is Move)
            {
                Move move2 = obj as Move;
                if (this.type != move2.Type) return -1;

                if (this.type == MoveType.MOVE_POINT)
                {

                    if (this.norm_Relearn_mode == move2.Norm_Relearn_mode)
                    {
                        // A null point on this side counts as equal, whatever the other side
                        // holds. The check is not symmetric.
                        if (this.point != null) return this.point.CompareTo(move2.Point);
                        else return 0;
                    }
                    else
                        return -1;
                }
                if (this.type == MoveType.MOVE_INCREMENT)
                {

                    // Throws NullReferenceException if this.point is null.
                    if (this.point.CompareTo(move2.Point) == 0)
                    {
                        return 0;
                    }
                    else
                        return -1;
                }
                if (this.type == MoveType.MOVE_CIRCULAR) return 0;
                if (this.type == MoveType.MOVE_ROTAB)
                {

                    // Angles that differ by less than 1e-5 count as equal. For example 90.000004
                    // and 90 match, but 90.00002 and 90 do not.
                    if (this.RotateType == move2.RotateType && Math.Abs(this.rotateAngle - move2.rotateAngle) < 0.00001)
                    {
                        return 0;
                    }
                    else
                        return -1;
                }
                if (this.type == MoveType.MOVE_SYNC) return 0;
                if (this.type == MoveType.MOVE_CLEARPLANE) return 0;
                if (this.type == MoveType.MOVE_EXCLUSIVE)
                {
                    // Corner points are compared only when this side's corner is not null. A null
                    // corner on this side matches any corner on the other side.
                    if ((this.useExclusionZone != move2.UseExclusionZone) ||
                        ((this.cornerPoint1 != null) && (this.cornerPoint1.CompareTo(move2.CornerPoint1) != 0)) ||
                        ((this.cornerPoint2 != null) && (this.cornerPoint2.CompareTo(move2.CornerPoint2) != 0))
                        )


                        return -1;

                    return 0;
                }
                if (this.type == MoveType.MOVE_ALL)
                {
                    // Compared with exact equality on the double, unlike the 1e-5 tolerance used
                    // for MOVE_ROTAB. The tip texts must match exactly.
                    if ((this.tipValue == move2.tipValue) &&
                        (this.RotateAngle == move2.RotateAngle) &&
                        (this.xYZValue.CompareTo(move2.xYZValue) == 0) &&
                        (this.iJKValue.CompareTo(move2.iJKValue) == 0)
                        )
                        return 0;
                    else
                        return -1;
                }
                // Reached for MOVE_CLEARPOINT, which is treated as always equal.
                return 0;
            }
            return -1;

        }
        #endregion
    }
}

/*
 * Holds the touch speed of a TOUCH_SPEED command, either as a number or as an expression string.
 * Reading parses the command's speed field into Speed and never fills SpeedExpr; writing prefers
 * SpeedExpr when it is set and otherwise writes Speed as text. CreateCommand adds a TOUCH_SPEED
 * command and writes into it, and the copy constructor backs Clone.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using ExecutionTimeCalibrationTool.Utilities;

namespace ExecutionTimeCalibrationTool.Models
{
    public class TouchSpeed : Element
    {
        public double Speed { get; set; }
        public string SpeedExpr { get; set; }
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.TOUCH_SPEED };
            }
        }

        public TouchSpeed() { }

        public TouchSpeed(Command cmd)
        {
            // The read result is ignored; a command of another type leaves Speed at 0 and
            // SpeedExpr null.
            fromPcdmisCommand(cmd);
        }

        public TouchSpeed(TouchSpeed touchSpeed)
        {
            Speed = touchSpeed.Speed;
            SpeedExpr = touchSpeed.SpeedExpr;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TOUCH_SPEED)
            {
                return false;
            }

            double speed;
            // Unparseable text keeps the previous Speed and the method still returns true. The
            // parse uses the current culture.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_TOUCHSPEED, 0), out speed)) Speed = speed;
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.TOUCH_SPEED)
            {
                return false;
            }

            // A non-empty SpeedExpr wins, and Speed is then not written at all.
            if (!string.IsNullOrEmpty(SpeedExpr))
            {
                cmd.SetExpression(SpeedExpr, ENUM_FIELD_TYPES.F_TOUCHSPEED, 0);
            }
            else
            {
                // ToString also uses the current culture, matching how the read side parses.
                cmd.PutText(Speed.ToString(), ENUM_FIELD_TYPES.F_TOUCHSPEED, 0);
            }

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.TOUCH_SPEED, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }
        public override object Clone()
        {
            return new TouchSpeed(this);
        }

        /// <summary>
        /// Equality only: 0 when the speeds differ by less than 1e-5, otherwise -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is TouchSpeed))
            {
                return -1;
            }
            return Math.Abs(Speed - ((TouchSpeed)obj).Speed) < 1e-5 ? 0 : -1;
        }
    }
}

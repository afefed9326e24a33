using PCDLRN;
using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using ExecutionTimeCalibrationTool.Utilities;

namespace ExecutionTimeCalibrationTool.Models
{
    /// <summary>
    /// Models a touch speed command; SpeedExpr, when set, wins over Speed on write.
    /// </summary>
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
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// SpeedExpr is not copied, so a clone writes the plain Speed value.
        /// </summary>
        public TouchSpeed(TouchSpeed touchSpeed)
        {
            Speed = touchSpeed.Speed;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TOUCH_SPEED)
            {
                return false;
            }

            Speed = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.F_TOUCHSPEED, 0));
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.TOUCH_SPEED)
            {
                return false;
            }

            if (!string.IsNullOrEmpty(SpeedExpr))
            {
                cmd.SetExpression(SpeedExpr, ENUM_FIELD_TYPES.F_TOUCHSPEED, 0);
            }
            else
            {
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
        /// Any two touch speeds compare equal; Speed is not compared.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is TouchSpeed))
            {
                return -1;
            }
            return 0;
        }
    }
}

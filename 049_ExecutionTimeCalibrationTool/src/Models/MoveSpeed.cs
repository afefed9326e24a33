/*
 * Maps a move-speed command to a single Speed value and back, with CreateCommand appending a new
 * command to the program and filling it.
 */
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class MoveSpeed : Element
    {
        public double Speed { get; set; }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>()
                {
                    PCDLRN.OBTYPE.MOVE_SPEED
                };
            }
        }

        public MoveSpeed()
        {

        }

        public MoveSpeed(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies only Speed, which is all the state Clone needs.
        /// </summary>
        public MoveSpeed(MoveSpeed moveSpeed)
        {
            Speed = moveSpeed.Speed;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.MOVE_SPEED)
                return false;

            Speed = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_MOVESPEED, 0));
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.MOVE_SPEED)
                return false;

            // Writes the speed as text with double.ToString in the current culture.
            cmd.PutText(Speed.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_MOVESPEED, 0);
            return true;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The new command is returned even if the write was rejected.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_SPEED, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new MoveSpeed(this);
        }

        /// <summary>
        /// Equality only: 0 when the speeds differ by less than 1e-5, otherwise -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MoveSpeed))
                return -1;

            return Math.Abs(Speed - ((MoveSpeed)obj).Speed) < 1e-5 ? 0 : -1;
        }
    }
}

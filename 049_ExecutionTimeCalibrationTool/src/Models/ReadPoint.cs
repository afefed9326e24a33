/*
 * Represents a read point command of a PCDLRN part program, with the point's ID as its only data.
 * fromPcdmisCommand and toPcdmisCommand move the ID between the object and the command's ID field.
 * CreateCommand adds a new READ_POINT command and writes the ID into it.
 */
using ExecutionTimeCalibrationTool.Constants;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ReadPoint : Element
    {
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>()
                {
                    OBTYPE.READ_POINT
                };
            }
        }

        public ReadPoint() : base() { }

        public ReadPoint(Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public ReadPoint(ReadPoint readPoint) : base()
        {

        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Any other command type returns false before ID is touched.
            if (cmd.Type != OBTYPE.READ_POINT)
            {
                return false;
            }
            this.ID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.READ_POINT)
            {
                return false;
            }
            cmd.PutText(this.ID, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The command is added as READ_POINT, so the type check in toPcdmisCommand passes and
            // the ID is written.
            Command cmd = partProgram.Commands.Add(OBTYPE.READ_POINT, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new ReadPoint(this);
        }


        public override int CompareTo(object obj)
        {
            // ID is not part of the comparison, so two read points with different IDs give 0.
            if (obj is ReadPoint)
            {
                // We don't have our own data atm.
                return 0;
            }
            else
            {
                return -1;
            }
        }
    }
}

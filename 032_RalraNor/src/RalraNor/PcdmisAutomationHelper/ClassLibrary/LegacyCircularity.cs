/*
 * Represents a circularity dimension stored as a PC-DMIS DIMENSION_ROUNDNESS command, with no
 * fields beyond the shared ones. Reads accept only that command type and go to the base class.
 * Writes put the ID in first and then run the base writer. CreateCommand adds a roundness command
 * and fills it.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyCircularity : LegacyDimension
    {
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<OBTYPE> {
            OBTYPE.DIMENSION_ROUNDNESS
        };

        public LegacyCircularity() : base()
        {         
        }

        /// <summary>
        /// The read result is dropped, so a command of another type leaves a default object.
        /// </summary>
        public LegacyCircularity(PCDLRN.Command cmd) : base()
        {
            fromPcdmisCommand(cmd);
        }

        public LegacyCircularity(LegacyCircularity circularityDim) : base(circularityDim)
        {}

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Other command types return false before the base read; exceptions from the base read
            // also give false.
            if (cmd.Type != OBTYPE.DIMENSION_ROUNDNESS)
                return false;
            try
            {
                return base.fromPcdmisCommand(cmd);
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // The ID is written to field index 0 before the base write runs.
            cmd.PutText(ID, ENUM_FIELD_TYPES.ID, 0);
            return base.toPcdmisCommand(ref cmd);
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A null from Add is returned as is; otherwise the command is filled whatever the
            // write result.
            Command rturnVal = partProgram.Commands.Add(OBTYPE.DIMENSION_ROUNDNESS, true);
            if (rturnVal != null)
            {
                toPcdmisCommand(ref rturnVal);
            }

            return rturnVal;
        }

        public override int CompareTo(object obj)
        {
            return base.CompareTo(obj);
        }

        public override object Clone()
        {
            return new LegacyCircularity(this);
        }
    }
}

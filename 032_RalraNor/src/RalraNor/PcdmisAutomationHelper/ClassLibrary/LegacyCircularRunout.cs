/*
 * Represents a circular runout dimension that adds nothing to the shared dimension fields.
 * Reading, writing and comparing all go to the base class. This class only limits reads to
 * DIMENSION_CIRCULAR_RUNOUT commands, creates commands of that type and clones through its copy
 * constructor.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyCircularRunout : LegacyDimension
    {
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<OBTYPE> {
            OBTYPE.DIMENSION_CIRCULAR_RUNOUT
        };

        public LegacyCircularRunout() : base()
        {         
        }

        /// <summary>
        /// The read result is dropped, so a command of another type leaves a default object.
        /// </summary>
        public LegacyCircularRunout(PCDLRN.Command cmd) : base()
        {
            fromPcdmisCommand(cmd);
        }

        public LegacyCircularRunout(LegacyCircularRunout circularRunoutDim) : base(circularRunoutDim)
        {}

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Other command types return false before the base read; exceptions from the base read
            // also give false.
            if (cmd.Type != OBTYPE.DIMENSION_CIRCULAR_RUNOUT)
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
            return base.toPcdmisCommand(ref cmd);
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A null from Add is returned as is; otherwise the command is filled and returned
            // whatever the write result.
            Command rturnVal = partProgram.Commands.Add(OBTYPE.DIMENSION_CIRCULAR_RUNOUT, true);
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
            return new LegacyCircularRunout(this);
        }
    }
}

/*
 * Represents a total-runout dimension tied to PC-DMIS DIMENSION_RUNOUT commands. It holds no data
 * of its own: reading, writing, comparing and copying go through the base class. This class adds
 * only the command type check and the command type used when creating commands.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyTotalRunout : LegacyDimension
    {
        #region Constructors
        public LegacyTotalRunout()
        {
        }


        /// <summary>
        /// The result of fromPcdmisCommand is discarded; a command of another type leaves the
        /// defaults.
        /// </summary>
        public LegacyTotalRunout(Command cmd)
        {
            this.fromPcdmisCommand(cmd);
        }

        public LegacyTotalRunout(LegacyTotalRunout totalRunoutDim)
            : base(totalRunoutDim)
        {
        }
        #endregion

        #region Properties
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.DIMENSION_RUNOUT };
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// The type check runs before the base read. Exceptions from the base read become false.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            bool ret = false;

            if (cmd.Type != OBTYPE.DIMENSION_RUNOUT) return false;

            try
            {
                ret = base.fromPcdmisCommand(cmd);
            }
            catch (Exception) { ret = false; }

            return ret;
        }

        /// <summary>
        /// There is no try block here; whatever the base write returns or throws passes straight
        /// through.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            return base.toPcdmisCommand(ref cmd);
        }

        /// <summary>
        /// Adds a DIMENSION_RUNOUT command and fills it; the command is returned even if the write
        /// fails.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command newCmd = partProgram.Commands.Add(OBTYPE.DIMENSION_RUNOUT, true);
            if (newCmd != null)
            {
                this.toPcdmisCommand(ref newCmd);
            }

            return newCmd;
        }

        public override int CompareTo(object obj)
        {
            return base.CompareTo(obj);
        }

        public override Object Clone()
        {
            return new LegacyTotalRunout(this);
        }
        #endregion
    }
}

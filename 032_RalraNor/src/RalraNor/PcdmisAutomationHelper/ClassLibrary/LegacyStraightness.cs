/*
 * Represents a straightness dimension bound to PC-DMIS DIMENSION_STRAIGHTNESS commands. It has no
 * fields of its own, so reading, comparing and copying defer to the base class. Writing puts the
 * ID text before the base write.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyStraightness : LegacyDimension
    {
        #region Constructors
        public LegacyStraightness()
        {
        }


        /// <summary>
        /// The result of fromPcdmisCommand is discarded; a command of another type leaves the
        /// object at its defaults.
        /// </summary>
        public LegacyStraightness(Command cmd)
        {
            this.fromPcdmisCommand(cmd);
        }

        public LegacyStraightness(LegacyStraightness straightDim)
            : base(straightDim)
        {
        }
        #endregion

        #region Properties
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.DIMENSION_STRAIGHTNESS };
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// The type check runs first. Any exception from the base read becomes false without being
        /// passed to handleExc.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            bool ret = false;

            if (cmd.Type != OBTYPE.DIMENSION_STRAIGHTNESS) return false;

            try
            {
                ret = base.fromPcdmisCommand(cmd);
            }
            catch (Exception) { ret = false; }

            return ret;
        }

        /// <summary>
        /// There is no try block here, so an exception from PutText or the base write reaches the
        /// caller.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.PutText(this.ID, ENUM_FIELD_TYPES.ID);
            return base.toPcdmisCommand(ref cmd);
        }

        /// <summary>
        /// Adds a DIMENSION_STRAIGHTNESS command and fills it; the command is returned even if the
        /// write fails.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command newCmd = partProgram.Commands.Add(OBTYPE.DIMENSION_STRAIGHTNESS, true);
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
            return new LegacyStraightness(this);
        }
        #endregion
    }
}

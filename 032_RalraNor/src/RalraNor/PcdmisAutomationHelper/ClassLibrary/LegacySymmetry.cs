/*
 * Represents a symmetry dimension for PC-DMIS DIMENSION_SYMMETRY commands. It adds two reference
 * IDs, stored as strings that default to empty. fromPcdmisCommand reads them from the first and
 * second REF_ID entries after the base read succeeds. toPcdmisCommand writes them only after the
 * base write succeeds, so a failed base step leaves them unread or unwritten. CreateCommand,
 * CompareTo and Clone follow the same base-first pattern as the other dimension classes.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacySymmetry : LegacyDimension
    {
        #region Constructors
        public LegacySymmetry()
        {
            this.refID1 = String.Empty;
            this.refID2 = String.Empty;
        }


        /// <summary>
        /// Both IDs are set to empty before reading, so they stay empty if the command is rejected;
        /// the read result is discarded.
        /// </summary>
        public LegacySymmetry(Command cmd)
        {
            this.refID1 = String.Empty;
            this.refID2 = String.Empty;
            this.fromPcdmisCommand(cmd);
        }

        public LegacySymmetry(LegacySymmetry symmetryDim)
            : base(symmetryDim)
        {
            this.refID1 = symmetryDim.RefID1;
            this.refID2 = symmetryDim.RefID2;
        }
        #endregion

        #region Properties
        public string RefID1 { get { return this.refID1; } set { this.refID1 = value; } }
        public string RefID2 { get { return this.refID2; } set { this.refID2 = value; } }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.DIMENSION_SYMMETRY };
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Only DIMENSION_SYMMETRY commands are accepted. Indices 1 and 2 pick the first and second
        /// REF_ID entry of the command. Exceptions give false without handleExc.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            bool ret = false;

            if (cmd.Type != OBTYPE.DIMENSION_SYMMETRY) return false;

            try
            {
                if (base.fromPcdmisCommand(cmd))
                {
                    this.refID1 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
                    this.refID2 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2);
                    ret = true;
                }
            }
            catch (Exception) { ret = false; }

            return ret;
        }

        /// <summary>
        /// There is no try block, so exceptions from the base write or PutText reach the caller. If
        /// the base write returns false, the reference IDs are not written.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (base.toPcdmisCommand(ref cmd))
            {
                cmd.PutText(this.refID1, ENUM_FIELD_TYPES.REF_ID, 1);
                cmd.PutText(this.refID2, ENUM_FIELD_TYPES.REF_ID, 2);
                return true;
            }
            return false;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The new command is returned even if writing to it fails.
            PCDLRN.Command newCmd = partProgram.Commands.Add(OBTYPE.DIMENSION_SYMMETRY, true);
            if (newCmd != null)
            {
                this.toPcdmisCommand(ref newCmd);
            }

            return newCmd;
        }

        /// <summary>
        /// Equality test returning 0 or -1. The string != compares by value, ordinal, so "A1" and
        /// "a1" differ, as do null and an empty string.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LegacySymmetry)
            {
                LegacySymmetry othersymmetryDim = obj as LegacySymmetry;
                if ((base.CompareTo(obj) != 0) ||
                    (this.refID1 != othersymmetryDim.RefID1) ||
                    (this.refID2 != othersymmetryDim.RefID2))
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

        public override Object Clone()
        {
            return new LegacySymmetry(this);
        }
        #endregion

        #region Locals
        private string refID1 = String.Empty;
        private string refID2 = String.Empty;
        #endregion
    }
}

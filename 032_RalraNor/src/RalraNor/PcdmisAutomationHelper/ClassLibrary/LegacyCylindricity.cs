/*
 * Represents a cylindricity dimension on one feature. After the base read it reads the ID and
 * REF_ID text again into ID and Feat1. After the base write it writes both again at field index 0.
 * Only DIMENSION_CYLINDRICITY commands are accepted, and CreateCommand adds and fills one.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyCylindricity : LegacyDimension
    {
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<OBTYPE> {
            OBTYPE.DIMENSION_CYLINDRICITY
        };

        public LegacyCylindricity() : base()
        {         
        }

        /// <summary>
        /// The read result is dropped, so a command of another type leaves a default object.
        /// </summary>
        public LegacyCylindricity(PCDLRN.Command cmd) : base()
        {
            fromPcdmisCommand(cmd);
        }

        public LegacyCylindricity(LegacyCylindricity cylindricityDim) : base(cylindricityDim)
        {}

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Other command types return false before the base read.
            if (cmd.Type != OBTYPE.DIMENSION_CYLINDRICITY)
                return false;
            try
            {
                if (base.fromPcdmisCommand(cmd))
                {
                    // These reads replace whatever the base read put in ID and Feat1.
                    this.ID = cmd.GetText(ENUM_FIELD_TYPES.ID);
                    this.Feat1 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID);
                    return true;
                }
                // This returns false when the base read failed or on an
                // exception.
                return false;
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if(base.toPcdmisCommand(ref cmd))
            {
                // Both values go to field index 0, and only after the base write has succeeded.
                cmd.PutText(ID, ENUM_FIELD_TYPES.ID, 0);
                cmd.PutText(Feat1, ENUM_FIELD_TYPES.REF_ID, 0);
                return true;
            }
            else
                return false;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A null from Add is returned as is; otherwise the command is filled whatever the
            // write result.
            Command rturnVal = partProgram.Commands.Add(OBTYPE.DIMENSION_CYLINDRICITY, true);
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
            return new LegacyCylindricity(this);
        }
    }
}

/*
 * Represents a concentricity dimension between two features. Reads accept only
 * DIMENSION_CONCENTRICITY commands and go to the base class. Writes run the base writer, then put
 * Feat1 and Feat2 into the reference ID fields. CreateCommand adds a concentricity command and
 * fills it.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyConcentricity : LegacyDimension
    {
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<OBTYPE> {
            OBTYPE.DIMENSION_CONCENTRICITY
        };

        public LegacyConcentricity() : base()
        {         
        }

        /// <summary>
        /// The read result is dropped, so a command of another type leaves a default object.
        /// </summary>
        public LegacyConcentricity(PCDLRN.Command cmd) : base()
        {
            fromPcdmisCommand(cmd);
        }

        public LegacyConcentricity(LegacyConcentricity concentricityDim) : base(concentricityDim)
        {}

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Other command types return false before the base read; exceptions from the base read
            // also give false.
            if (cmd.Type != OBTYPE.DIMENSION_CONCENTRICITY)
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
            if(base.toPcdmisCommand(ref cmd))
            {
                // Feat1 and Feat2 go to REF_ID indexes 1 and 2. If the base write fails, neither
                // is written and false is returned.
                cmd.PutText(Feat1, ENUM_FIELD_TYPES.REF_ID, 1);
                cmd.PutText(Feat2, ENUM_FIELD_TYPES.REF_ID, 2);
                return true;
            }
            else
                return false;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A null from Add is returned as is; otherwise the command is filled whatever the
            // write result.
            Command rturnVal = partProgram.Commands.Add(OBTYPE.DIMENSION_CONCENTRICITY, true);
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
            return new LegacyConcentricity(this);
        }
    }
}

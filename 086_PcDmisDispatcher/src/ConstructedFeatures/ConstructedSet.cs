// ConstructedSet of this library (missing from the files shipped), modelled on RalraNor.PcdmisAutomationHelper.ClassLibrary's,
// in this library's vocabulary (FromPcdmisCommand/ToPcdmisCommand).
using System;
using System.Collections.Generic;

namespace PcDmisDispatcher.ConstructedFeatures
{
    /// <summary>
    /// A constructed set feature: it adds no fields of its own, and reading and writing go to
    /// ConstructedFeature.
    /// </summary>
    public class ConstructedSet : ConstructedFeature
    {
        /// <summary>
        /// A new list is built on every read, so a caller changing the returned list does not
        /// change the supported types.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<PCDLRN.OBTYPE> {
            PCDLRN.OBTYPE.CONST_SET
        };

        public ConstructedSet() : base()
        {
        }
        
        public ConstructedSet(PCDLRN.Command cmd) : base()
        {
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Clone relies on this copy constructor, so a copy holds exactly what the base copy
        /// constructor copies.
        /// </summary>
        public ConstructedSet(ConstructedSet feature) : base(feature)
        {
        }

        public override object Clone()
        {
            return new ConstructedSet(this);
        }

        public override int CompareTo(object obj)
        {
            return base.CompareTo(obj);
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            return base.FromPcdmisCommand(cmd);
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            return base.ToPcdmisCommand(ref cmdPcdmis);
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_SET, true);
            // The write's bool result is not checked; the new command is returned whether or not
            // the write succeeded.
            ToPcdmisCommand(ref retCmd);
            return retCmd;
        }
    }
}

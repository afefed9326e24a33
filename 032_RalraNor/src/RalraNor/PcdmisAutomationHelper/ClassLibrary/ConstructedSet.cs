/*
 * Maps a PC-DMIS set construction command (CONST_SET) to and from a ConstructedSet object. Every
 * conversion, copy and comparison is passed straight to ConstructedFeature, and this class adds no
 * fields of its own.
 */
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedSet : ConstructedFeature
    {
        /// <summary>
        /// A new one-element list is built on every read, and CONST_SET is the only type accepted.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<PCDLRN.OBTYPE> {
            PCDLRN.OBTYPE.CONST_SET
        };

        public ConstructedSet() : base()
        {
        }
        
        public ConstructedSet(PCDLRN.Command cmd) : base()
        {
            fromPcdmisCommand(cmd);
        }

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

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            return base.fromPcdmisCommand(cmd);
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            return base.toPcdmisCommand(ref cmdPcdmis);
        }

        /// <summary>
        /// Adds a CONST_SET command to the part program's command list and fills it from this
        /// object before returning it. The bool result of the fill is not checked.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_SET, true);
            toPcdmisCommand(ref retCmd);
            return retCmd;
        }
    }
}

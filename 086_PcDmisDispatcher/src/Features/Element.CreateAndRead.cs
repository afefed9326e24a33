// The missing half of PcDmisDispatcher.Features.Element (the half shipped holds the id map, Disabled and
// ToPcdmisCommand): UID, the command types, creation and the read from a command, after RalraNor.PcdmisAutomationHelper's Element, in this
// library's vocabulary. Like RalraNor's (and this library's BaseMethod), what a concrete element does not give throws.
using System;
using System.Collections.Generic;

namespace PcDmisDispatcher.Features
{
    public partial class Element
    {
        public virtual string UID
        {
            get;
            set;
        }

        /// <summary>The host command types the element stands for; subclasses give theirs.</summary>
        public virtual List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get;
        }

        public virtual PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            throw new NotImplementedException();
        }

        /// <summary>Keeps the map of reference ids to commands (read by GetCommandNameByCommandId), then creates.</summary>
        public virtual PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram, Dictionary<string, PCDLRN.Command> pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = pcDmisToCruiserIdsMap;
            return CreateCommand(partProgram);
        }

        public virtual bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            throw new NotImplementedException();
        }

        public virtual object Clone()
        {
            throw new NotImplementedException();
        }

        public virtual int CompareTo(object obj)
        {
            throw new NotImplementedException();
        }
    }
}

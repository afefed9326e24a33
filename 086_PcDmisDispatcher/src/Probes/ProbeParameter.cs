using PCDLRN;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Parameter;
using System.Collections.Generic;

namespace PcDmisDispatcher.Probes
{
    public abstract class ProbeParameter : ParameterChange
    {
        public ProbeParameter() { }

        public ProbeParameter(Command cmd) { }

        public ProbeParameter(ProbeParameter input) { }

        /// <summary>
        /// Stores the id map before delegating, so the single-argument CreateCommand can use it.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}

/*
 * Extends the metrology manager with opening a session from a configuration, running macros with
 * optional arguments, adding reference points under a task name, and submitting.
 */
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using BlueFire.Core.Data.Metrology.Configurations;
using LanreFen.BlueFire.Core.Data.Measurements;

namespace BlueFire.Core.Data.Metrology
{
    public interface IPolyWorksMetrologyManager : IMetrologyManager
    {
        Task Open(PolyWorksMetrologyConfiguration configuration, CancellationToken token);

        Task ExecuteMacro(string macro, IEnumerable<string> args = null);

        /// <summary>
        /// Overload that also names an output variable and returns an int result.
        /// </summary>
        Task<int> ExecuteMacro(string macro, string outVarName, IEnumerable<string> args = null);

        Task AddReferencePoints(ReflectorInfo[] reflectors, PositionsInfo positionsInfo, string taskName);

        Task Submit();
    }
}

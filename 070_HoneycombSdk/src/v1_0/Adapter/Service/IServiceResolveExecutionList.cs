using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Service
{
    /// <summary>
    /// Expands a selection into the list of nodes that must be authorized to run.
    /// </summary>
    public interface IServiceResolveExecutionList : IAdapterService
    {
        #region Methods

        /// <summary>
        /// Based on the list of INode components, this interface will return the PlayLists that should be authorized to run. Eg. Calibration
        /// will combine all cameras in  AFL, resulting in a PlayList that should be authorized - even though that PlayList doesn't appear in the 
        /// core selection.
        /// </summary>
        /// <param name="i_ExecuteObjects">Nodes representing the actions to resolve</param>
        /// <param name="i_SecurityTokens">An authorizaiton token</param>
        /// <param name="i_CancellationToken">A cancelation token</param>
        /// <param name="i_Progress">The execution progress</param>
        /// <returns></returns>
        Task<IList<INode>> ResolveExecutionList(IList<INode> i_ExecuteObjects, IList<ISecurityToken> i_SecurityTokens, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}

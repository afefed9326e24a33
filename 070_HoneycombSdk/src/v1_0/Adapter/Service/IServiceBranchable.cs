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
    /// Defines the service adpater which has the basic create, delete, update and read operations for specific resources.
    /// This service has been further declared to be branchable which is defined as having a tracking mode indicating weather a service resource
    /// has had its node set via a source or copy, always getting the latest node in case of the source or otherwise.
    /// </summary>
    public interface IServiceBranchable : IAdapterService
    {
        #region Methods

        /// <summary>
        /// Creates the next node on the branch of the given node; the string in the tuple comes
        /// back with the node.
        /// </summary>
        Task<Tuple<IBranchable, string>> CreateNext(IList<ISecurityToken> i_SecurityTokens, IBranchable i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
        
        /// <summary>
        /// Returns every node on the same branch as the given node.
        /// </summary>
        Task<Tuple<IList<IBranchable>, string>> ReadAll(IList<ISecurityToken> i_SecurityTokens, IBranchable i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion

        #region Methods

        /// <summary>
        /// Removes the given node from its branch; the bool reports the outcome.
        /// </summary>
        Task<Tuple<bool, string>> DeleteAt(IList<ISecurityToken> i_SecurityTokens, IBranchable i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}

/*
 * Service adapter contract for creating, reading, updating and deleting nodes on behalf of a list
 * of security tokens. Every operation is asynchronous and takes an optional cancellation token and
 * progress reporter. Create, Update, Read and Delete pair their result with a string in a tuple,
 * while ReadFromUniqueIdentifier returns the node alone.
 */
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
    /// </summary>
    public interface IServiceCRUDable : IAdapterService
    {
        #region Methods

        /// <summary>
        /// The type argument T, constrained to INode, selects the node type to create under the
        /// given parent; the result is typed only as INode, so callers cast it.
        /// </summary>
        Task<System.Tuple<INode, string>> Create<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : INode;
      
        Task<System.Tuple<bool, string>> Update(IList<ISecurityToken> i_SecurityTokens, INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        /// <summary>
        /// The parent defaults to null, so a call may omit it; what a null parent selects is up to
        /// the implementer.
        /// </summary>
        Task<System.Tuple<IList<INode>, string>> Read<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : INode;

        Task<System.Tuple<bool, string>> Delete(IList<ISecurityToken> i_SecurityTokens, INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        /// <summary>
        /// Looks a node up by a unique identifier string; unlike the other operations, no string
        /// accompanies the result.
        /// </summary>
        Task<INode> ReadFromUniqueIdentifier(IList<ISecurityToken> i_SecurityTokens, string i_UniqueIdentifier, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}

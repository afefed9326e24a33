/*
 * Executes a favorite through its real parent service. When that service implements
 * IServiceRequestExecution, the wrapped inner node is handed to it and an empty payload list comes
 * back. Otherwise the payload request is passed on to the inner node. The constructor only
 * forwards to FavoriteNode.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;

namespace Adapter.Service.Favorites.Models
{
	public class ExecutableFavoriteNode : FavoriteNode, IContainsExecutionPayload, INode
	{
		public async Task<IList<T>> GetExecutionPayloads<T>(IList<ISecurityToken> i_SecurityTokens,
			CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
			where T : IExecutionPayload
		{
			var hasExecutionControl = RealParentService as IServiceRequestExecution;
			if (hasExecutionControl != null)
			{
				// Waits for the service's execution request to finish on a thread-pool task, then
				// returns an empty payload list.
				await Task.Run(async () => { await hasExecutionControl.RequestExecution(InnerNode, i_CancellationToken, i_Progress); });
				return await Task.FromResult<IList<T>>(new List<T>());
			}

			// Without an execution service, payloads come from the inner node. The result is null
			// when the inner node carries none, including when LoadRealNode has not yet filled
			// InnerNode.
			var innerExecutablePayloads = InnerNode as IContainsExecutionPayload;
			if (innerExecutablePayloads == null)
				return null;

			return
				await
					innerExecutablePayloads.GetExecutionPayloads<T>(i_SecurityTokens, i_CancellationToken,
						i_Progress);
		}

		#region Constructor

		public ExecutableFavoriteNode(IServiceCRUDable i_ParentService, string i_UID, string i_Name,
			IServiceCRUDable i_RealParentService, bool i_HasChildren)
			: base(i_ParentService, i_UID, i_Name, i_RealParentService, i_HasChildren)
		{
		}

		#endregion
	}
}

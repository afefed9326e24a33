/*
 * Wraps a node from another service as a favorite and resolves the real node lazily through
 * RealParentService. LoadRealNode fills InnerNode and copies its creation, execution and child
 * details. LoadThumbnailData resolves InnerNode first if needed, then caches its thumbnail in
 * Data. Until InnerNode is loaded, HasChildren relies on the flag given at construction.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.Favorites.Modules;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using NLog;

namespace Adapter.Service.Favorites.Models
{
	public class FavoriteNode : SuperSimpleModelBase, IParentService, INode, IHasThumbnail, IBranchable, IContainer,
		ICanBeParent, ICreationDetails, IExecutionDetails, IInnerNode
	{
		#region Fields

		private bool _didHaveChildren;
		private readonly Logger _logger = LogManager.GetCurrentClassLogger();

		#endregion

		#region Public Properties

		public string Name { get; set; }
		public string UID { get; }
		public INode InnerNode { get; set; }
		public DateTime CreationDate { get; set; }
		public string CreationUser { get; set; }
		public DateTime LastExecutionDate { get; set; }
		public TimeSpan LastExecutionDuration { get; set; }
		public string LastExecutedBy { get; set; }
		public IServiceCRUDable ParentService { get; set; }
		public IServiceCRUDable RealParentService { get; set; }
		public dynamic Data { get; set; }
		public IBranch Branch { get; set; }

		#endregion

		#region Constructor

		public FavoriteNode(IServiceCRUDable i_ParentService, string i_UID, string i_Name,
			IServiceCRUDable i_RealParentService, bool i_HasChildren)
		{
			ParentService = i_ParentService;
			RealParentService = i_RealParentService;
			_didHaveChildren = i_HasChildren;
			Name = i_Name;
			UID = i_UID;
		}

		#endregion

		public async Task<bool> LoadThumbnailData(IList<ISecurityToken> i_SecurityTokens, IHasThumbnail i_Node,
			CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
		{
			// Data caches the thumbnail, so a repeat call returns true without any service work.
			if (Data != null)
				return true;

			var thumbnailService = this.RealParentService as IServiceThumbnailLoad;
			if (thumbnailService == null)
				return false;

			// Resolves the inner node by the UID of the node passed in, not by this node's own
			// UID.
			if (InnerNode == null)
				await LoadRealNode(i_SecurityTokens, i_Node.UID, i_CancellationToken, i_Progress);

			var nodeWithThumbnail = InnerNode as IHasThumbnail;
			if (nodeWithThumbnail == null)
				return false;

			// Products are reloaded even when they already hold data; other nodes with data are
			// just copied.
			if (nodeWithThumbnail.Data == null || nodeWithThumbnail is IProduct)
			{
				try
				{
					if (
						!(await thumbnailService.ThumbnailLoad(i_SecurityTokens, nodeWithThumbnail, i_CancellationToken,
							i_Progress)))
						return false;

					Data = nodeWithThumbnail.Data;
				}
				catch (Exception e)
				{
					// Failures are only logged; Data stays null, so the method returns false.
					_logger.Error($"{this}>>> {e.Message}:{e.InnerException?.Message} {e.Source}");
				}
			}
			else
			{
				Data = nodeWithThumbnail.Data;
			}

			return Data != null;
		}

		public async Task<INode> LoadRealNode(IList<ISecurityToken> i_SecurityTokens, string i_UniqueIdentifier,
			CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
		{
			// Resolves only once: when InnerNode is already set, nothing is read and null is
			// returned, which is why LoadThumbnailData reads InnerNode instead of this result.
			if (InnerNode != null)
				return null;

			// A UID equal to the service's own identity stands for the service root and is wrapped
			// in a RootNode without a read.
			if (i_UniqueIdentifier == RealParentService?.Identity)
			{
				InnerNode = new RootNode(RealParentService);
			}
			else
			{
				try
				{
					if (RealParentService != null)
					{
						InnerNode =
							await RealParentService?.ReadFromUniqueIdentifier(i_SecurityTokens, i_UniqueIdentifier,
								i_CancellationToken, i_Progress);

						var creationDetails = InnerNode as ICreationDetails;
						if (creationDetails != null)
						{
							CreationDate = creationDetails.CreationDate;
							CreationUser = creationDetails.CreationUser;
						}

						var executionDetails = InnerNode as IExecutionDetails;
						if (executionDetails != null)
						{
							LastExecutionDate = executionDetails.LastExecutionDate;
							LastExecutionDuration = executionDetails.LastExecutionDuration;
							LastExecutedBy = executionDetails.LastExecutedBy;
						}

						var containerDetails = InnerNode as IContainer;
						if (containerDetails != null)
						{
							_didHaveChildren = containerDetails.HasChildren;
						}
					}
				}
				catch (Exception e)
				{
					// Read errors are logged and swallowed; InnerNode then stays null and
					// HasChildren keeps using the constructor flag.
					_logger.Error($"{this}>>> {e.Message}:{e.InnerException?.Message} {e.Source}");
				}
			}

			return InnerNode;
		}

		public bool HasChildren
		{
			// Example: before loading, with the constructor flag true, this returns true; once
			// InnerNode is a container, its value wins; a loaded non-container gives false.
			get { return InnerNode is IContainer ? ((IContainer)InnerNode).HasChildren : InnerNode == null && _didHaveChildren; }
			// Assignments are ignored because the value is always derived.
			set { }
		}
	}
}

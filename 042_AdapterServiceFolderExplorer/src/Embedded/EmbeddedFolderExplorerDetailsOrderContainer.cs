/*
 * Wraps the folder explorer details view as an embedded static panel and, on validation, passes
 * one selected measurement routine file node on to the view's model. The constructor builds the
 * view already in the Loaded state, so that Validate can reach its DataContext. Validate returns
 * true only for a List of INode that holds exactly one MeasurementRoutineFileNode.
 */
using Adapter.Service.FolderExplorer.Models;
using Adapter.Service.FolderExplorer.Views.FolderExplorerDetailsView;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace Adapter.Service.FolderExplorer.Embedded
{
	public class EmbeddedFolderExplorerDetailsOrderContainer : IEmbeddedStaticContentView, Honeycomb.Sdk.v1_1.Adapter.IValidateItems
	{
		// Header text
		public string Identity
		{
			get { return "FolderExplorerDetailsViewAdapter"; }
		}

		public string EmbeddedContainerViewId { get; set; }

		// Toggle Button 
		public IEmbeddedContentViewButton Button
		{
			get; set;
		}

		// Content 
		public IView Content
		{
			get; set;
		}

		public EmbeddedFolderExplorerDetailsOrderContainer()
		{
			this.EmbeddedContainerViewId = EmbeddedContainerViewIds.DetailsView;
			this.Content = new FolderExplorerDetailsView()
			{
				// Manually initilized the ContextHandler because this is the first view to load.
				State = Cannoli.v5_0.Interfaces.Enums.States.Loaded,
			};
		}
		

		public bool Validate(object i_Nodes = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
		{
			var view = this.Content as FolderExplorerDetailsView;
			if (view == null)
			{
				return false;
			}

			var viewModel = view.DataContext as FolderExplorerDetailsViewModel;
			if (viewModel == null)
			{
				return false;
			}

			// Any other argument type, including null or an array of nodes, falls through to
			// false. Two or more nodes also return false and leave the selection unchanged.
			if (i_Nodes is List<INode> nodes)
			{
				if (!nodes.Any())
				{
					return false;
				}

				if (nodes.Count == 1)
				{
					if (!(nodes.FirstOrDefault() is MeasurementRoutineFileNode node))
					{
						return false;
					}

					viewModel.SelectedItem(node, i_CancellationToken, i_Progress);
					return true;
				}
			}

			return false;
		}
	}
}

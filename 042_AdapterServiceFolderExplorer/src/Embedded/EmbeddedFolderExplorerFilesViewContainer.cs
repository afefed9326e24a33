/*
 * Wraps the folder explorer files view as an embedded static panel in the measure container, with
 * its own toggle button, and hands validation to the view's model.
 */
using Adapter.Service.FolderExplorer.Properties;
using Adapter.Service.FolderExplorer.Views.FolderExplorerFilesView;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using System;
using System.Threading;

namespace Adapter.Service.FolderExplorer.Embedded
{
	public class EmbeddedFolderExplorerFilesViewContainer : IEmbeddedStaticContentView, IPreExecutionViewState
	{
		// Header text
		public string Identity
		{
			get { return "FolderExplorerFilesViewAdapter"; }
		}

		public string EmbeddedContainerViewId { get; set; } = EmbeddedContainerViewIds.MeasureView;

		// Toggle Button 
		public IEmbeddedContentViewButton Button { get; set; } = new EmbeddedFolderExplorerFilesViewContentButton();

		// Content 
		public IView Content { get; set; } = new FolderExplorerFilesView()
		{
			// Manually initilized the ContextHandler because this is the first view to load.
			State = Cannoli.v5_0.Interfaces.Enums.States.Loaded,
		};

		public bool Validate(object i_Node = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
		{
			// Content is read as a WPF UserControl. If its DataContext is not a
			// FolderExplorerFilesViewModel, or is empty, Validate returns false.
			var viewModel = (this.Content as System.Windows.Controls.UserControl).DataContext as FolderExplorerFilesViewModel;
			if (viewModel == null)
			{
				return false;
			}

			// The node argument, which may be null, is passed on unchanged, and the result is
			// whatever ValidateView decides.
			return viewModel.ValidateView(i_Node);
		}
	}
}

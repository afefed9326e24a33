/*
 * Wraps an EditPcdmisDetailsView as static content for the host's details-view container slot, and
 * checks a selected node by handing it to that view's view model. The constructor builds the view
 * and sets the container ID. Validate reaches the view model only through the view's DataContext,
 * so it fails until that context holds an EditPcdmisDetailsViewModel.
 */
#region Using Directives
using System;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using Adapter.Application.Edit.PcDmis.Views.EditPcdmisDetailsView;

#endregion

namespace Adapter.Application.Edit.PcDmis.Embedded
{
    /// <inheritdoc />
    public class EmbeddedEditPcdmisDetailsViewContainer : IEmbeddedStaticContentView
    {
        #region Properties

        /// <inheritdoc />
        public string Identity => "EditPcdmisDetailsViewViewAdapter";

        /// <inheritdoc />
        public string EmbeddedContainerViewId { get; set; }

        /// <inheritdoc />
        public IEmbeddedContentViewButton Button { get; set; }

        /// <inheritdoc />
        public IView Content { get; set; }
        #endregion

        #region Constructor
        /// <summary>
        /// Initializes an instance of the <see cref="EmbeddedEditPcdmisDetailsViewContainer" /> class.
        /// </summary>
        public EmbeddedEditPcdmisDetailsViewContainer()
        {
            EmbeddedContainerViewId = EmbeddedContainerViewIds.DetailsView;
            Content = new EditPcdmisDetailsView();
        }

        #endregion

        #region Methods

        /// <inheritdoc />
        public bool Validate(object i_Node = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // Returns false if Content was replaced with another view type or its DataContext is
            // not an EditPcdmisDetailsViewModel, for example while unset, so no node is accepted
            // without a view model.
            var view = Content as EditPcdmisDetailsView;
            var viewModel = view?.DataContext as EditPcdmisDetailsViewModel;
            if (viewModel == null)
            {
                return false;
            }
            return viewModel.Validate(i_Node);
        }

        #endregion
    }
}

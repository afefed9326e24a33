/*
 * Wraps the details view so that a host container can embed it, and hands validation of a selected
 * node on to the view's model. The constructor creates the view and tags it with the details-view
 * container id. Validate then reaches the model through the view's DataContext.
 */
using DetailsViewClass = Adapter.Service.Discover.Views.DetailsView.DetailsView;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using System;
using Adapter.Service.Discover.Views.DetailsView;

namespace Adapter.Service.Discover.Views.Details
{
    public class EmbeddedDetailsViewContainer : IEmbeddedStaticContentView
    {
        public string Identity => "DetailsViewAdapter";
        public string EmbeddedContainerViewId { get; set; }
        public IEmbeddedContentViewButton Button { get; set; }
        public IView Content { get; set; }

        public EmbeddedDetailsViewContainer()
        {
            this.EmbeddedContainerViewId = EmbeddedContainerViewIds.DetailsView;
            this.Content = new DetailsViewClass();
        }

        /// <summary>
        /// Validate the view's content (i.e. the viewmodel)
        /// </summary>
        public bool Validate(object i_Node = null, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            var view = Content as DetailsViewClass;

            // Returns false instead of throwing when Content has been replaced by another view
            // type or when its DataContext holds no DetailsViewModel.
            if (view == null)
                return false;

            var model = view.DataContext as DetailsViewModel;

            if (model == null)
                return false;

            return model.Validate(i_Node);
        }
    }
}

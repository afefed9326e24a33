/*
 * Hosts the favorites details scope view as embedded details-view content with its button, and
 * decides which selections it accepts. The constructor sets the container id, stores the button
 * and creates the view, and Validate then checks a selected node list and passes accepted
 * selections to the view's model.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Adapter.Service.Favorites.Views.FavoritesDetailsScopeView;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_1.Adapter.View;

namespace Adapter.Service.Favorites.Embedded
{
    public class EmbeddedFavoritesDetailsScopeViewContainer : IEmbeddedStaticContentView
    {
        public string EmbeddedContainerViewId { get; set; }

        /// <summary>
        /// Contains common content view button data
        /// </summary>
        public IEmbeddedContentViewButton Button { get; set; }

        public IView Content { get; set; }



        public EmbeddedFavoritesDetailsScopeViewContainer( EmbeddedFavoritesDetailsScopeViewContentButton i_ContentViewButton )
        {
            this.EmbeddedContainerViewId        = EmbeddedContainerViewIds.DetailsView;
            this.Button                         = i_ContentViewButton;

            // Validate reads this view's DataContext, so selections reach the model only when it
            // is a FavoritesDetailsScopeViewModel.
            this.Content                        = new FavoritesDetailsScopeView();
        }



        /// <summary>
        /// Returns true when the input is not a List&lt;INode&gt; or the view or its model is
        /// missing; it rejects only when some node is remote or a container. For example, two local
        /// file nodes reach SetSelectedItems and give true, while a list holding one IContainer
        /// gives false without updating the model.
        /// </summary>
        public bool Validate( object i_Node = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null )
        {
            // if nodes ...
            var nodes                           = i_Node as List<INode>;
            if ( nodes == null ) return true;

            // if content view
            var view                            = this.Content as FavoritesDetailsScopeView;
            if ( view == null ) return true;

            // if data context
            var dataContext                     = view.DataContext as FavoritesDetailsScopeViewModel;
            if ( dataContext == null ) return true;

            // we do not support remote paths
            if ( nodes.Any( i_X => i_X is IFileRemote ) ) return false;

            // we do not support container
            if ( nodes.Any( i_X => i_X is IContainer ) ) return false;

            // update selected items in view model
            dataContext.SetSelectedItems( nodes, i_CancellationToken, i_Progress );
            return true;
        }
    }
}

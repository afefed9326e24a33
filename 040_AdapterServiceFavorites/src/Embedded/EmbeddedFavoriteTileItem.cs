using Adapter.Service.Favorites.Models;
using Adapter.Service.Favorites.Properties;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Input;

namespace Adapter.Service.Favorites.Embedded
{
    //
    // A tile item used to display a view based on the action mode or the selected item
    //
    public class EmbeddedFavoriteTileItem : DynamicStatusViewModelBase, IEmbeddedTileStateItem
    {
        // read-only members
        private readonly FavoritesContainer         _favoritesContainer;

        /// <summary>
        /// Changing the value rebuilds caption and tooltip; assigning the same value leaves them as
        /// they are.
        /// </summary>
        public bool IsChecked
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                if ( Set( value ) )
                {
                    ValidateCaption();
                }
            }
        }

        protected INode SelectedNode               { get; set; }



        public EmbeddedFavoriteTileItem( FavoritesContainer i_FavoritesContainer )
        {
            _favoritesContainer        = i_FavoritesContainer;

            // create new relay commands
            this.Command = new RelayCommand( async () => await this.OnFavoriteTileItemAsync() );

            // register message to refresh the checked state
            Mediator.Register( MessageSecurity.None, i_O =>
            {
                // only react to favorites service messages
                if ( i_O is ServiceAdapterServiceFavorites )
                {
                    // Rechecked against the container only when the favorites service is the
                    // sender.
                    this.IsChecked      = this.SelectedNode != null && this._favoritesContainer?.FindFavoriteNode( this.SelectedNode.UID ) != null;
                }

            });
        }



        /// <summary>
        /// Validate Command - implemented to override default for multi select
        /// </summary>
        /// <param name="i_Nodes"></param>
        /// <param name="i_CancellationToken"></param>
        /// <param name="i_Progress"></param>
        public new bool ValidateSelected( IList<INode> i_Nodes, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null )
        {
            // Any IList that is not a List<INode> is refused, as is a selection of zero or several
            // items.
            List<INode> nodes = i_Nodes as List<INode>;
            if ( nodes == null ) return false;

            if ( nodes.Count != 1 ) return false;

            // first item ...
            this.SelectedNode       = nodes.FirstOrDefault();
            // SelectedNode is stored before validating, and the command toggles this node.
            return Validate( this.SelectedNode );
        }

        /// <summary>
        /// Validate Mouse over
        /// </summary>
        /// <param name="i_Node"></param>
        /// <param name="i_CancellationToken"></param>
        /// <param name="i_Progress"></param>
        public new bool ValidateMouseOver( INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null )
        {
            // Hovering also replaces SelectedNode, so a later click toggles the hovered node
            // rather than the selected one.
            return Validate( i_Node);
        }



        /// <summary>
        /// An existing favourite is accepted before the type checks, so a root, remote or container
        /// node that is already a favourite can still be removed. With no favorites container,
        /// IsChecked becomes false.
        /// </summary>
        private bool Validate( INode i_Node )
        {
            // set selected node
            this.SelectedNode       = i_Node;
            if ( this.SelectedNode == null ) return false;

            // check favorite node
            this.IsChecked          = this._favoritesContainer?.FindFavoriteNode( this.SelectedNode.UID ) != null;
            if ( this.IsChecked ) return true;

            // verify node is supported
            if ( this.SelectedNode is IRootNode ) return false;
            if ( this.SelectedNode is IFileRemote ) return false;
            if ( this.SelectedNode is IContainer ) return false;

            return  true;
        }



        /// <summary>
        /// PathData - Gets the SVG resource to display
        /// </summary>
        public string IconPathData {

            // get the star path data description (set size 24x24) https://www.w3.org/TR/SVG/paths.html#PathData
            get ;
            set;
        } = "M12,17.27L18.18,21L16.54,13.97L22,9.24L14.81,8.62L12,2L9.19,8.62L2,9.24L7.45,13.97L5.82,21L12,17.27Z";

        public string CheckedIconPathData
        {
            get;
            set;
        } = "M12,17.27L18.18,21L16.54,13.97L22,9.24L14.81,8.62L12,2L9.19,8.62L2,9.24L7.45,13.97L5.82,21L12,17.27Z";



        public string Caption { get; set; }

        public string Tooltip { get; set; }



        /// <summary>
        /// Command to invoke when the item was selected
        /// </summary>
        public ICommand Command { get; set; }



        /// <summary>
        /// Caption and tooltip always share the same resource string.
        /// </summary>
        private void ValidateCaption()
        {
            if ( this.IsChecked )
            {
                this.Caption                = Resources.EmbeddedFavoriteTileItem_Caption_Remove_Favorite;
                this.Tooltip                = Resources.EmbeddedFavoriteTileItem_Caption_Remove_Favorite;
            }
            else
            {
                this.Caption                = Resources.EmbeddedFavoriteTileItem_Caption_Add_Favorite;
                this.Tooltip                = Resources.EmbeddedFavoriteTileItem_Caption_Add_Favorite;
            }

        }



        /// <summary>
        /// Throws if SelectedNode is null or the container was constructed as null; Validate is
        /// meant to prevent the first case.
        /// </summary>
        private async Task OnFavoriteTileItemAsync()
        {
            await _favoritesContainer.ToggleFavorite( this.SelectedNode, "" );
        }
    }
}

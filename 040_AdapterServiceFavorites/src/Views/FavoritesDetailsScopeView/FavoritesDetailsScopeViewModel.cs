/*
 * Drives a details panel for the currently selected nodes. SetSelectedItems copies a new
 * selection, looks up which nodes are already favorites in the shared FavoritesContainer, and
 * fills the single-selection name fields. The favorite command toggles one node, removes all of
 * them when every selected node is a favorite, or adds only the missing ones otherwise. The
 * nickname command renames a single selected node and then favorites it if needed. After each
 * change the container's IsFavorite flag is recomputed by comparing the sizes of the two internal
 * collections.
 */
namespace Adapter.Service.Favorites.Views.FavoritesDetailsScopeView
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;
    using System.Threading;
    using System.Threading.Tasks;
    using Cannoli.Services.MessageBox;
    using Cannoli.Services.MessageBox.Types;
    using Cannoli.v5_0.Base.ViewModels.Dynamic;
    using Cannoli.v5_0.Commands;
    using Models;
    using Properties;
    using Honeycomb.Sdk.v1_0;
    using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
    using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

    public class FavoritesDetailsScopeViewModel : DynamicStatusViewModelBase
    {
        private readonly MessageBoxService _messageBoxService;

        public RelayCommand FavoriteCommand { get; set; }

        public RelayCommand<string> NicknameCommand { get; set; }

        public bool IsSingleSelection
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool ShouldDisplayOriginalName
        {
            get => Get<bool>();
            set => Set(value);
        }

        public string OriginalItemName
        {
            get => Get<string>();
            set => Set(value);
        }

        public FavoritesContainer TheFavoritesContainer
        {
            get => Get<FavoritesContainer>();

            set => Set(value);
        }


        public string Text
        {
            get => Get<string>();

            set => Set(value);
        }


        public string ServiceName
        {
            get => Get<string>();

            set => Set(value);
        }

        public string Nickname
        {
            get => Get<string>();

            set => Set(value);
        }

        public string DefaultName
        {
            get => Get<string>();

            set => Set(value);
        }

        /// <summary>
        /// Holds the last list passed to SetSelectedItems, kept as the caller's own reference, so a
        /// repeat call with the same nodes can be skipped.
        /// </summary>
        private List<INode> _prevList = new List<INode>();
        /// <summary>
        /// When the two collections have equal counts, every selected node is a favorite; for
        /// example, 3 selected with 2 found gives IsFavorite false.
        /// </summary>
        private readonly ObservableCollection<INode> _selectedItems = new ObservableCollection<INode>();
        private readonly ObservableCollection<INode> _selectedItemsFavorited = new ObservableCollection<INode>();

        public FavoritesDetailsScopeViewModel()
        {
        }


        public FavoritesDetailsScopeViewModel(IHoneycombContainer i_HoneycombContainer, FavoritesContainer i_Container,MessageBoxService i_MessageBoxService)
        {
            TheFavoritesContainer = i_Container;
            _messageBoxService = i_MessageBoxService;
            // Both can-execute predicates always return true, so the commands are never disabled.
            FavoriteCommand = new RelayCommand(async () => { await OnFavoriteChangedCommandAsync(); }, () => true);
            NicknameCommand = new RelayCommand<string>(async i_Nickname => { await OnNicknameChanged(i_Nickname); },
                i_O => true);
        }

        public void SetSelectedItems(List<INode> i_NodeList = null, CancellationToken? i_CancellationToken = default, IProgress<IProgressProvider> i_Progress = null)
        {
            if (i_NodeList == null)
                return;
            // SequenceEqual compares element by element in order, so the same nodes in a different
            // order count as a new selection.
            if (i_NodeList.SequenceEqual(_prevList))
            {
                //we dont need to change, we are at the same group of node, return.
                return;
            }

            _prevList = i_NodeList;
            _selectedItems.Clear();
            // These fields are reset before rebuilding, so a multi-selection never keeps the
            // previous single item's nickname.
            IsSingleSelection = false;
            Nickname = string.Empty;

            foreach (var node in i_NodeList)
            {
                _selectedItems.Add(node);
            }

            // This must run after _selectedItems is filled, because it looks up each selected node
            // by UID.
            RefreshSelectedItemsFavorited();

            IsSingleSelection = _selectedItems.Count == 1;
            if (IsSingleSelection)
            {
                var firstNode = _selectedItems.First();
                // For a favorite node the default name comes from its wrapped node, and is null
                // when there is none.
                DefaultName = firstNode is FavoriteNode firstFavorite ? firstFavorite.InnerNode?.Name : firstNode.Name;
                var nicknameObj = TheFavoritesContainer.FindNodeNicknameItem(firstNode.UID);
                // Falls back to the node's own name when the container has no nickname for its
                // UID.
                Nickname = nicknameObj ?? firstNode.Name;
                OriginalItemName = firstNode.Name;
                if (firstNode is FavoriteNode favoriteNode)
                {
                    // The broken-favorite check is not awaited, so SetSelectedItems returns before
                    // the yes/no prompt is answered; answering yes removes the favorite by
                    // toggling it.
                    Task.Run(async () =>
                    {
                        if (favoriteNode.InnerNode == null)
                        {
                            if (_messageBoxService.ShowYesNo(Resources.FavoritesDetailsScopeViewModel_ThisFavoriteSeemsBrokek_RemoveIt,
                                    favoriteNode.Name, DialogIcons.Error) == DialogResults.Yes)
                            {
                                await TheFavoritesContainer.ToggleFavorite(favoriteNode, favoriteNode.Name);
                            }
                        }
                    });
                }
            }
            // For example, Name "Pump" with nickname "Main pump" on a single selection gives true.
            ShouldDisplayOriginalName = !string.Equals(OriginalItemName, Nickname) && IsSingleSelection;
            // An empty selection also gives true, since 0 equals 0.
            TheFavoritesContainer.IsFavorite = _selectedItems.Count == _selectedItemsFavorited.Count;
        }

        private async Task OnNicknameChanged(string i_Nickname)
        {

            // Acts only when exactly one node is selected.
            if (_selectedItems?.Count != 1)
                return;

            var item = _selectedItems?.First();
            // A null nickname is ignored. An empty one displays the node's own name but is still
            // passed to UpdateNickname as empty.
            if (i_Nickname != null)
            {
                var newName = i_Nickname;
                Nickname = string.IsNullOrEmpty(newName) ? item.Name : newName;

                await TheFavoritesContainer.UpdateNickname(item,newName);
                ShouldDisplayOriginalName = !string.Equals(OriginalItemName, Nickname) && IsSingleSelection;
                // The change is saved first, then the node is added as a favorite under the
                // displayed nickname if it isn't one yet.
                TheFavoritesContainer.Save();

                if (!TheFavoritesContainer.IsFavorite)
                {
                    await TheFavoritesContainer.ToggleFavorite(item, Nickname);
                }
            }
        }

        public async Task OnFavoriteChangedCommandAsync()
        {
            if (_selectedItems.Count == 1)
            {
                //for single selection we have two options, if the node is favorited, the user wants to delete it, or the user wants to favorite it
                //toggle.
                await TheFavoritesContainer.ToggleFavorite(_selectedItems.First(), Nickname);
            }
            else if (_selectedItems.Count == _selectedItemsFavorited.Count)
            {
                //for multiple items, which are all favorited, the user wants to remove all of them
                await TheFavoritesContainer.RemoveFavorites(new ObservableCollection<INode>(_selectedItemsFavorited), "");
            }
            else
            {
                //for multiple, not all of them are favorited, the user wants to add all of them
                foreach (var node in _selectedItems)
                {
                    // Matching by UID skips nodes that are already favorites, so toggling does not
                    // remove them.
                    if (_selectedItemsFavorited.All(i_X => i_X.UID != node.UID))
                        await TheFavoritesContainer.ToggleFavorite(node, "");
                }
            }

            // For example, with 2 of 3 favorited, adding the third leads to 3 equals 3, so
            // IsFavorite becomes true.
            RefreshSelectedItemsFavorited();
            TheFavoritesContainer.IsFavorite = _selectedItems.Count == _selectedItemsFavorited.Count;
        }

        /// <summary>
        /// Each entry is the node returned by the container, not the selected object itself, which
        /// is why other code compares the two lists by UID.
        /// </summary>
        private void RefreshSelectedItemsFavorited()
        {
            _selectedItemsFavorited.Clear();
            foreach (var node in _selectedItems)
            {
                var dto = TheFavoritesContainer.FindFavoriteNode(node.UID);
                if (dto != null)
                {
                    _selectedItemsFavorited.Add(dto);
                }
            }
        }

        /// <summary>
        /// Load and UnLoad are empty overrides; all work happens through SetSelectedItems and the
        /// two commands.
        /// </summary>
        [SuppressMessage("Design", "CC0021:Use nameof", Justification = "<Pending>")]
        public override void Load()
        {
        }

        [SuppressMessage("Design", "CC0021:Use nameof", Justification = "<Pending>")]
        public override void UnLoad()
        {
        }
    }
}

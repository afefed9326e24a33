namespace Adapter.Service.Recent.Embedded {
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using System.Threading;
	using System.Windows.Input;
	using Adapter.Service.Recent.Models;
	using Adapter.Service.Recent.Properties;
	using Cannoli.Services.MessageBox;
	using Cannoli.Services.MessageBox.Types;
	using Cannoli.v5_0.Commands;
	using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
	using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
	using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
	using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
	using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;

	/// <summary>
	///   Defines what a Embedded Tile Settings Item can do.
	/// </summary>
	public class EmbeddedRemoveRecentItem : IEmbeddedTileSettingsItem {
		/// <summary>
		///   Gets or sets the command to execute when the tile is clicked.
		/// </summary>
		public ICommand Command { get; set; }

		/// <summary>
		///   Gets or sets the caption to present the tile to the user.
		/// </summary>
		public string Caption { get; set; } = Resources.EmbeddedRemoveRecentItem_DeleteRecent_Caption;

		/// <summary>
		///   Gets or sets the tooltip to present to the user if the user hovers the mouse over the tile.
		/// </summary>
		public string Tooltip { get; set; } = Resources.EmbeddedRemoveRecentItem_DeleteRecent_Tooltip;

		/// <summary>
		///   Gets or sets the icon path data information for unChecked state.
		/// </summary>
		public string IconPathData { get; set; }

		/// <summary>
		///   Gets or sets the icon path data information for checked state.
		/// </summary>
		public string CheckedIconPathData { get; set; } =
			"M12,2A10,10 0 0,1 22,12A10,10 0 0,1 12,22A10,10 0 0,1 2,12A10,10 0 0,1 12,2M12,4A8,8 0 0,0 4,12A8,8 0 0,0 12,20A8,8 0 0,0 20,12A8,8 0 0,0 12,4M16,10V17A1,1 0 0,1 15,18H9A1,1 0 0,1 8,17V10H16M13.5,6L14.5,7H17V9H7V7H9.5L10.5,6H13.5Z";

		/// <summary>
		///   Determines if this tile should be set as selected.
		/// </summary>
		public bool IsChecked { get; set; }

		private readonly ServiceAdapterServiceRecent _adapterServiceRecent;
		private readonly RecentExecutedFiles _recentItems;
		private readonly string _hostApplicationName;

		/// <summary>
		/// Filled by ValidateSelected and ValidateMouseOver; the command deletes whatever the
		/// latest of those calls left here.
		/// </summary>
		private List<INode> SelectedPlaylistItems { get; set; }

		public EmbeddedRemoveRecentItem(ServiceAdapterServiceRecent i_AdapterServiceRecent,
			   RecentExecutedFiles i_RecentItems, string i_HostApplicationName) {
			_adapterServiceRecent = i_AdapterServiceRecent;
			_recentItems = i_RecentItems;
			_hostApplicationName = i_HostApplicationName;
			SelectedPlaylistItems = new List<INode>();
			// The command takes no parameter and acts on SelectedPlaylistItems.
			Command = new RelayCommand(OnDeleteRecentItems);
		}

		private void OnDeleteRecentItems() {
			// When nothing is selected, the command returns without asking the user.
			if (SelectedPlaylistItems.Any() == false) {
				return;
			}

			MessageBoxService messageBoxService = new MessageBoxService();
			// Only an explicit No cancels; any other dialog result goes on to delete.
			if (messageBoxService.ShowYesNo(Resources.EmbeddedRemoveRecentItem_OnDeleteRecentItems_AreYouSureToRemoveSelectedItems_Message, _hostApplicationName) == DialogResults.No) {
				return;
			}

			foreach (INode node in SelectedPlaylistItems) {
				// Result blocks the calling thread until each delete finishes, so items are
				// removed one at a time in selection order.
				bool deleted = _adapterServiceRecent.Delete(null, node).Result.Item1;

				// Stops at the first failed delete. Earlier items stay removed, and later ones are
				// not attempted.
				if (deleted == false) {
					messageBoxService.ShowError(
						   string.Format(Resources.EmbeddedRemoveRecentItem_OnDeleteRecentItems_CannotRemove_ErrorMessage, node.Name));
					return;
				}
			}
		}

		public bool ValidateSelected(IList<INode> i_Nodes, CancellationToken? i_CancellationToken = default(CancellationToken?),
			   IProgress<IProgressProvider> i_Progress = null) {
			if (i_Nodes == null) {
				return false;
			}

			// An empty recent list rejects every selection, even an empty one.
			if (_recentItems.RecentExecutedItems.Any() == false) {
				return false;
			}

			// Only a List<INode> changes the selection, and it is cleared first, so a rejected
			// list leaves nothing selected. Other IList types are checked but keep the previous
			// selection.
			if (i_Nodes is List<INode> tempList) {
				SelectedPlaylistItems = new List<INode>();
				// A single null node rejects the whole selection.
				if (tempList.TrueForAll(i_X => i_X != null) == false) {
					return false;
				}

				if (tempList.TrueForAll(i_Node =>
					_recentItems.RecentExecutedItems.FirstOrDefault(i_X => object.Equals(i_X.UID, i_Node.UID)) != null)) {
					// The caller's list instance is kept, not copied, so later changes to it
					// change what gets deleted.
					SelectedPlaylistItems = tempList;
				}
			}

			// Every node must match a recent item by UID; one unknown node rejects the whole
			// selection.
			foreach (INode node in i_Nodes) {
				if (_recentItems.RecentExecutedItems.FirstOrDefault(i_X => object.Equals(i_X.UID, node.UID)) == null) {
					return false;
				}
			}

			return true;
		}

		/// <summary>
		///   Called internally by the Cannoli Framework determines if the context menu item is shown/displayed. Override this
		///   method to create the validation the determines if the Context Menu Item(s) are shown on this embedded tile.
		/// </summary>
		/// <param name="i_Node">The host current mouse over node.</param>
		/// <param name="i_CancellationToken">An optional cancellation token.</param>
		/// <param name="i_Progress">An optional interface allowing for progressing updates of the validation.</param>
		public bool ValidateMouseOver(INode i_Node, CancellationToken? i_CancellationToken = default(CancellationToken?),
			   IProgress<IProgressProvider> i_Progress = null) {
			if (i_Node == null) {
				return false;
			}

			// Disable Context Menu on the top node
			if (i_Node is IRootNode) {
				return false;
			}

			if (_recentItems.RecentExecutedItems.Any() == false) {
				return false;
			}

			if (_recentItems.RecentExecutedItems.FirstOrDefault(i_X => object.Equals(i_X.UID, i_Node.UID)) == null) {
				return false;
			}

			// A valid mouse-over replaces any multi-selection with just this node.
			SelectedPlaylistItems = new List<INode> { i_Node };

			return true;
		}
	}
}

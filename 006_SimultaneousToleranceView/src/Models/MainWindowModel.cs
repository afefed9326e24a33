namespace SimultaneousToleranceView.Models
{
    #region using

    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Linq;
    using DimensionSharedViews.Models;
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
    using Cannoli.v4_0.Commands;
    using Services;

    #endregion

    /// <summary>
    /// Tolerance item.
    /// </summary>
    public class ToleranceViewItem : NotifyPropertyViewModel, IToleranceTyped
    {
        /// <summary>
        /// Gets or sets UniqueID.
        /// </summary>
        public ulong UniqueID { get; set; }

        /// <summary>
        /// Gets or sets the tolerance symbol type.
        /// </summary>
        public ToleranceSymbolType ToleranceSymbolType { get; set; }

        /// <summary>
        /// Gets or sets name.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the index of the item when selected, in case of multiselect.
        /// </summary>
        public int? SelectedIndex { get => Get<int?>(); set => Set(value); }

        /// <summary>
        /// Get or sets if the tolerance is selected.
        /// </summary>
        public bool IsSelected { get => Get<bool>(); set => Set(value); }

        /// <summary>
        /// Get or sets if the tolerance is selected and matching criteria.
        /// </summary>
        public bool IsMatched { get => Get<bool>(); set => Set(value); }
    }

    /// <summary>
    /// Main window model, which handles commands.
    /// </summary>
    public class MainWindowModel : NotifyPropertyViewModel
    {
        #region Data members

        /// <summary>
        /// The view service.
        /// </summary>
        private readonly SimultaneousToleranceViewService _ViewService;

        /// <summary>
        /// Selected tolerances list.
        /// </summary>
        private List<ToleranceViewItem> _SelectedTolerances = new List<ToleranceViewItem>();

        #endregion

        #region Properties

        /// <summary>
        /// Is in edit mode (true) or in insert mode (false).
        /// </summary>
        public bool InEditMode { get; set; }

        /// <summary>
        /// Gets or sets the result ID.
        /// </summary>
        public string ID { get => Get<string>(); set => Set(value); }


        /// <summary>
        /// When changed, search collection is updated.
        /// </summary>
        public string SearchText { get => Get<string>(); set { if (Set(value)) ApplyFilter(); } }

        /// <summary>
        /// Gets or sets the collection of all tolerances.
        /// </summary>
        public ObservableCollection<ToleranceViewItem> Tolerances { get; set; } = new ObservableCollection<ToleranceViewItem>();

        /// <summary>
        /// Glat tolerances selection command.
        /// </summary>
        public RelayCommand<IList> TolerancesSelectCommand { get; set; }

        /// <summary>
        /// Command for OK button (callback for PCDMIS to add the selection data).
        /// </summary>
        public RelayCommand OkCommand { get; set; }

        /// <summary>
        /// Command for Help button for redirecting on the web page from help guide.
        /// </summary>
        public RelayCommand HelpCommand { get; set; }

        /// <summary>
        /// Command for when the search text is changed.
        /// </summary>
        public RelayCommand<string> SearchedTextChangedCommand { get; set; }
		
		#endregion

		#region Methods

		/// <summary>
		/// Main window model constructor.
		/// </summary>
		/// <param name="inViewService">View service instance.</param>
		public MainWindowModel(SimultaneousToleranceViewService inViewService)
		{
			// The service must be set before commands are registered, because the command bodies
			// call back into it.
			_ViewService = inViewService;
			RegisterCommands();
		}

		/// <summary>
		/// Add a tolerance item to the Tolerances collection.
		/// </summary>
		/// <param name="inItem">The tolerance item to be added.</param>
		public void AddTolerance(ToleranceViewItem inItem)
		{
			// keep the selected item to the reference collection
			if (inItem.IsSelected)
			{
				// The item is kept in the selection list but shown unselected until OnLoaded
				// restores it in index order.
				_SelectedTolerances.Add(inItem);

				// unselect the selceted item, bcs selection is handled manually
				inItem.IsSelected = false;
			}

			Tolerances.Add(inItem);
		}

		/// <summary>
		/// Register all commands.
		/// </summary>
		private void RegisterCommands()
		{
			// The passed list order defines the numbering: the first item gets 1, the next 2, and
			// so on.
			TolerancesSelectCommand = new RelayCommand<IList>(inO =>
			{
				// The selection is replaced entirely, not merged, so the list must hold every
				// currently selected item.
				_SelectedTolerances = inO.OfType<ToleranceViewItem>().ToList();
				// All indexes are cleared first so deselected items lose their number.
				foreach (var item in Tolerances)
					item.SelectedIndex = null;

                // Numbering starts at 1 to match the rule that indexes below 1 mean unnumbered.
                int selectionIndex = 1;

				foreach (var item in _SelectedTolerances)
					item.SelectedIndex = selectionIndex++;

				// Filtering runs after renumbering because compatibility depends on which item is
				// now first.
				ApplyFilter();
				// callback
				_ViewService.OnChangedSelection(_SelectedTolerances.Select(t => t.UniqueID).ToList());
			});


			// The search box's clear button passes the new text ("").
			SearchedTextChangedCommand = new RelayCommand<string>(inText => SearchText = inText);

			// The ID and the unique IDs are reported in selection order.
			OkCommand = new RelayCommand(
				() => // ok command
				{
					_ViewService.OnOk(ID, _SelectedTolerances.Select(t => t.UniqueID).ToList());
				});
		}

		/// <summary>
		/// Apply a filter on how the tolerance list is filtered.
		/// </summary>
		private void ApplyFilter()
		{
            // With no selection the first argument is 0, so the host rule decides each item
            // against 0.
            foreach (var toleranceItem in Tolerances)
				toleranceItem.IsMatched =
					_ViewService.IsToleranceCommandAllowedAsperFirstSelection(
						_SelectedTolerances.Count == 0 ? 0 : _SelectedTolerances.First().UniqueID, toleranceItem.UniqueID);

			// Search narrows the compatibility result case-insensitively and can only disable
			// items, never re-enable them; a null Name would throw here.
			if (!string.IsNullOrWhiteSpace(SearchText))
				foreach (var toleranceItem in Tolerances)
					toleranceItem.IsMatched = toleranceItem.IsMatched && toleranceItem.Name.ToLower().Contains(SearchText.ToLower());
		}

		/// <summary>
		/// Clear all tolerance collections.
		/// </summary>
		public void ClearTolerances()
		{
			// The selection is cleared too so stale items are not reported on OK.
			_SelectedTolerances.Clear();
			Tolerances.Clear();
		}
                
		/// <summary>
		/// Items without an index sort as 0, ahead of numbered ones; for indexes 2, null, 1 the
		/// order becomes null, 1, 2.
		/// </summary>
		public void OnLoaded()
		{
			// Sorting keeps the first-selection rule tied to the item numbered 1.
			_SelectedTolerances.Sort((t1, t2) => t1.SelectedIndex.GetValueOrDefault(0).CompareTo(t2.SelectedIndex.GetValueOrDefault(0)));
			foreach (var item in _SelectedTolerances)
				item.IsSelected = true;

			ApplyFilter();
			// callback
			_ViewService.OnChangedSelection(_SelectedTolerances.Select(t => t.UniqueID).ToList());
		}

		#endregion

		/// <summary>
		/// Validation message for the the operation
		/// </summary>
		public ValidationResult ValidationResult { get => Get<ValidationResult>(); set => Set(value); }
	}
}

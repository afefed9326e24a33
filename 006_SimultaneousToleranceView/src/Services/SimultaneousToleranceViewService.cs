namespace SimultaneousToleranceView.Services
{
	#region using

	using System;
	using System.Collections.Generic;
	using System.Windows;
	using DimensionSharedViews.Helpers;
	using DimensionSharedViews.Models;
	using DimensionSharedViews.Services;
	using Models;

	#endregion

	/// <summary>
	/// View service used to call main functions.
	/// </summary>
	public class SimultaneousToleranceViewService : BaseDimensionService
	{
		#region Properties

		/// <summary>
		/// Instance used to get and set main window content and visibility from outside the view.
		/// </summary>
		public static SimultaneousToleranceViewService Instance { get; } = new SimultaneousToleranceViewService();

		/// <summary>
		/// Main window model instance.
		/// </summary>
		public MainWindowModel MainWindowModel { get; set; }

		/// <summary>
		/// Tolerance command is allowed as for the first tolerance selection.
		/// </summary>
		public Func<ulong, ulong, bool> IsToleranceCommandAllowedAsperFirstSelection { get; set; } = (inCommandPtrBased, inCommandPtrIter) => {
			// Default allows every pairing, so nothing is greyed out until the host supplies a
			// rule.
			return true;
		};

		/// <summary>
		/// On Ok callback.
		/// </summary>
		public Action<string, List<ulong>> OnOk = (inId, inInputs) => {
		};

		/// <summary>
		/// On IsSelected Callback
		/// </summary>
		public Action<List<ulong>> OnChangedSelection = inInputs => {
		};

		#endregion

        #region Methods

        /// <summary>
        /// Adds a geometric tolerance item to the tolerance collection.
        /// </summary>
        /// <param name="inUniqueId">Unique ID of the tolerance.</param>
        /// <param name="inToleranceType">Type of tolerance.</param>
        /// <param name="inName">Name of the tolerance.</param>
        /// <param name="inIsSelected">Whether the tolerance is selected.</param>
        /// <param name="inSelectedIndex">Selected index of the tolerance.</param>
        public void AddGeometricTolerance(ulong inUniqueId, int inToleranceType, string inName, bool inIsSelected, int? inSelectedIndex)
        {
            // Tolerances added before GetMainWindow has created the model are dropped.
            if (MainWindowModel == null)
            {
                return;
            }

            // Unknown symbol type values are ignored rather than cast to an undefined enum member.
            if (!Enum.IsDefined(typeof(ToleranceSymbolType), inToleranceType))
            {
                return;
            }

            // A selected index below 1 is stored as null, so 0 or negative means "not numbered";
            // for example 0 becomes null and 2 stays 2.
            var newGT = new ToleranceViewItem
            {
                UniqueID = inUniqueId,
                Name = inName,
                ToleranceSymbolType = (ToleranceSymbolType)inToleranceType,
                IsSelected = inIsSelected,
                SelectedIndex = inSelectedIndex < 1 ? null : (int?)inSelectedIndex
            };

            // The model moves selected items into its own selection list and clears their
            // IsSelected flag.
            MainWindowModel.AddTolerance(newGT);
        }

        /// <summary>
        /// Sets the validation message for a specific tolerance.
        /// </summary>
        /// <param name="validationResult">The validation message, different than null or empty string.</param>
        /// <param name="level">Warning = 0, Error = 1</param>
        public void SetValidationResult(string validationResult, int level)
        {
            // A blank or whitespace message clears the validation text, and a level outside the
            // defined enum falls back to Warning, so level 5 shows as a warning.
            InvokeWithoutRaisingEvent(() => {
                // set only one validation message
                MainWindowModel.ValidationResult = string.IsNullOrWhiteSpace(validationResult) ? (ValidationResult) null : new ValidationResult()
                        {
                            Content = validationResult,
                            Type = Enum.IsDefined(typeof(ValidationResultType), level) ? (ValidationResultType)level : ValidationResultType.Warning
                        };
            });
        }

        /// <summary>
        /// Clears the tolerance.
        /// </summary>
        public void ClearGeometricTolerances() => MainWindowModel.ClearTolerances();

		/// <summary>
		/// Set ID for the result.
		/// </summary>
		/// <param name="inID">The ID of the result.</param>
		public void SetID(string inID) => MainWindowModel.ID = inID;

		/// <summary>
		/// Set IS modal dialog to true/false.
		/// </summary>
		/// <returns>True if dialog is modal, else otherwise.</returns>
		protected override bool IsModalDialog() => false;

		/// <summary>
		/// Gets the main window.
		/// </summary>
		/// <param name="inIsEditMode">True if the feature is in edit mode, false otherwise (insert mode).</param>
		/// <returns>Main dialog.</returns>
		protected override Window GetMainWindow(bool inIsEditMode)
		{
			// Set the extension method view service
			Extensions.ViewService = this;
			// A new model is created on every call, so items from an earlier window are not
			// carried over.
			MainWindowModel = new MainWindowModel(this) { InEditMode = inIsEditMode };

			return new MainWindow(MainWindowModel);
		}

		#endregion
	}
}

/*
 * Toggles the Selected flag of highlighted sections and then raises the selection-related change
 * event. With several rows highlighted, it flips one shared all-selected flag and applies it to
 * each complete section. With one row highlighted, it flips only the current section, if that
 * section is complete.
 */
namespace BladeScanRT.Views.MainView.Commands {
  using System.Linq;
  using Cannoli.v4_0.Commands;
  using Cannoli.v4_0.Base;
  using Cannoli.Interfaces.ViewModels;

  /// <summary>
  /// Class <c>SpaceToToggleSelectAllCommand</c> implements the <see cref="ISpaceToToggleSelectAllCommand"/> interface.
  /// </summary>
  public class SpaceToToggleSelectAllCommand : ISpaceToToggleSelectAllCommand {
    #region Public Properties

    public MainViewModel ViewModel { get; set; }

    #endregion Public Properties

    #region Constructors

    /// <summary>
    /// Initializes an instance of the <see cref="SpaceToToggleSelectAllCommand"/> class.
    /// </summary>
    public SpaceToToggleSelectAllCommand() {
    }

    #endregion Constructors

    #region Public Methods

    public void ExecuteCommand(object param) {
      // The new value comes from inverting AllSectionsAreSelected, not from each row's own state,
      // so mixed rows all end up equal. Example: the flag is false and three rows are highlighted,
      // two of them complete. The flag becomes true, both complete rows become selected, and the
      // incomplete row is untouched.
      if (this.ViewModel.SelectedSectionItems.Count > 1) {
        this.ViewModel.AllSectionsAreSelected = !this.ViewModel.AllSectionsAreSelected;
        // Cast, ToList and the IsCompleteSection filter run before any Selected flag is set.
        foreach (var section in this.ViewModel.SelectedSectionItems.Cast<CytaVik.CustomCommands.Blade.BladeSection>().ToList().Where(section => section.IsCompleteSection)) {
          section.Selected = this.ViewModel.AllSectionsAreSelected; 
        }
      }
      else if (this.ViewModel.SelectedSection.IsCompleteSection) {
        // After the single toggle, updateAllSectionsSelectedFlag is called so the shared flag
        // follows the change.
        this.ViewModel.SelectedSection.Selected = !this.ViewModel.SelectedSection.Selected;
        this.ViewModel.updateAllSectionsSelectedFlag();
      }

      // This runs on every path, even when no section was toggled.
      this.ViewModel.raiseSelectedSectionRelatedChangedEvent();
    }

    /// <summary>
    /// Enabled only when the section list exists and has entries.
    /// </summary>
    public bool CanExecuteCommand(object param) => this.ViewModel.Sections != null && this.ViewModel.Sections.Count > 0; 

    public IRelayCommand<object> Wire(IViewModel viewModel) {
      this.ViewModel = viewModel as MainViewModel;

      return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
    }

    #endregion Public Methods
  }
}

/*
 * Wires a relay command that toggles the selection of all sections through the main view model. It
 * then raises the selection-related change event. The command is enabled only when a non-empty
 * section list exists.
 */
namespace BladeScanRT.Views.MainView.Commands {

  using Cannoli.v4_0.Commands;
  using Cannoli.v4_0.Base;
  using Cannoli.Interfaces.ViewModels;
  /// <summary>
  /// Class <c>ToggleSelectAllSectionsCommand</c> implements the <see cref="IToggleSelectAllSectionsCommand"/> interface.
  /// </summary>
  public class ToggleSelectAllSectionsCommand : IToggleSelectAllSectionsCommand {
    #region Public Properties

    public MainViewModel ViewModel { get; set; }

    #endregion Public Properties

    #region Constructors

    /// <summary>
    /// Initializes an instance of the <see cref="ToggleSelectAllSectionsCommand"/> class.
    /// </summary>
    public ToggleSelectAllSectionsCommand() {
    }

    #endregion Constructors

    #region Public Methods

    public void ExecuteCommand(object param) {
      // The toggle runs before the event, so listeners observe the updated selection.
      this.ViewModel.toggleSelectAllSections();
      this.ViewModel.raiseSelectedSectionRelatedChangedEvent();
    }

    /// <summary>
    /// A null or empty section list disables the command.
    /// </summary>
    public bool CanExecuteCommand(object param) => this.ViewModel.Sections != null && this.ViewModel.Sections.Count > 0;

    public IRelayCommand<object> Wire(IViewModel viewModel) {
      // Any IViewModel that is not a MainViewModel leaves ViewModel null.
      this.ViewModel = viewModel as MainViewModel;

      return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
    }

    #endregion Public Methods
  }
}

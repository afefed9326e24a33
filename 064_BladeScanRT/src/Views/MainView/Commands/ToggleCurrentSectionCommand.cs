/*
 * Wires a relay command that forwards to the main view model's toggleSectionSelection. Wire must
 * be called before the command is used, because it sets the ViewModel that ExecuteCommand reads.
 */
namespace BladeScanRT.Views.MainView.Commands {

  using Cannoli.v4_0.Commands;
  using Cannoli.v4_0.Base;
  using Cannoli.Interfaces.ViewModels;

  /// <summary>
  /// Class <c>ToggleCurrentSectionCommand</c> implements the <see cref="IToggleCurrentSectionCommand"/> interface.
  /// </summary>
  public class ToggleCurrentSectionCommand : IToggleCurrentSectionCommand {
    #region Public Properties

    public MainViewModel ViewModel { get; set; }

    #endregion Public Properties

    #region Constructors

    /// <summary>
    /// Initializes an instance of the <see cref="ToggleCurrentSectionCommand"/> class.
    /// </summary>
    public ToggleCurrentSectionCommand() {
    }

    #endregion Constructors

    #region Public Methods

    public void ExecuteCommand(object param) => this.ViewModel.toggleSectionSelection();

    /// <summary>
    /// Always true, so the relay command never reports itself disabled.
    /// </summary>
    public bool CanExecuteCommand(object param) => true;

    public IRelayCommand<object> Wire(IViewModel viewModel) {
      // Any IViewModel that is not a MainViewModel leaves ViewModel null.
      this.ViewModel = viewModel as MainViewModel;

      return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
    }

    #endregion Public Methods
  }
}

namespace BladeScanRT.Views.MainView.Commands {
  using System.Linq;
  using Cannoli.v4_0.Commands;
  using Cannoli.v4_0.Base;
  using Cannoli.Interfaces.ViewModels;

  /// <summary>
  /// Class <c>OkCreateCommand</c> is an OK relay command wiring class
  /// for the main view model.
  /// </summary>
  public class OkCreateCommand : IOkCreateCommand {
    #region Public Properties

    public MainViewModel ViewModel { get; set; }

    #endregion Public Properties

    #region Constructors

    /// <summary>
    /// Initializes an instance of the <see cref="OkCreateCommand"/> class.
    /// </summary>
    public OkCreateCommand() {
    }

    #endregion Constructors

    #region Public Methods

    /// <summary>
    /// OK is enabled only when at least one section is marked Selected; Sections must be non-null
    /// here, because a null list would throw.
    /// </summary>
    public bool CanExecuteCommand(object param) => this.ViewModel.Sections.Count > 0 ? (this.ViewModel.Sections.FirstOrDefault(o => o.Selected) != null) : false; 

    public void ExecuteCommand(object param) {
      // The selection is saved to the owner command before the window reports OK, so the owner
      // sees the final state.
      this.ViewModel.saveToOwnerCommand();
      this.ViewModel.MainWindow.ButtonOK_Click(this.ViewModel.OwnerCommand);
    }
    
    public IRelayCommand<object> Wire(IViewModel viewModel) {
      this.ViewModel = viewModel as MainViewModel;

      return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
    }

    #endregion Public Methods
  }
}

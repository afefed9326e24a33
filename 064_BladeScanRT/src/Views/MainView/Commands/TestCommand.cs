namespace BladeScanRT.Views.MainView.Commands {
  using System.Linq;
  using Cannoli.v4_0.Commands;
  using Cannoli.v4_0.Base;
  using Cannoli.Interfaces.ViewModels;

  /// <summary>
  /// Class <c>TestCommand</c> is an test relay command wiring class
  /// for the main view model.
  /// </summary>
  public class TestCommand : ITestCommand {
    #region Public Properties

    public MainViewModel ViewModel { get; set; }

    #endregion Public Properties

    #region Constructors

    /// <summary>
    /// Initializes an instance of the <see cref="TestCommand"/> class.
    /// </summary>
    public TestCommand() {
    }

    #endregion Constructors

    #region Public Methods

    /// <summary>
    /// Testing needs at least one highlighted row that is also marked Selected; a null
    /// SelectedSectionItems disables it.
    /// </summary>
    public bool CanExecuteCommand(object param) => this.ViewModel.SelectedSectionItems == null ? false : this.ViewModel.SelectedSectionItems.Cast<CytaVik.CustomCommands.Blade.BladeSection>().ToList().FirstOrDefault(section => section.Selected) != null;

    /// <summary>
    /// The test itself runs inside the view model; this command only forwards the call.
    /// </summary>
    public void ExecuteCommand(object param) => this.ViewModel.testSections();

    /// <summary>
    /// Binds this command to the main view model; any other view model type leaves ViewModel null.
    /// </summary>
    public IRelayCommand<object> Wire(IViewModel viewModel) {
      this.ViewModel = viewModel as MainViewModel;

      return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
    }

    #endregion Public Methods
  }
}

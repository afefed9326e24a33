/*
 * Wires a relay command that passes its parameter to the main view model's
 * copySectionDataToBuffer. The command is enabled only while exactly one section item is selected.
 * Wire must run first, because it sets the ViewModel that both delegates read.
 */
namespace BladeScanRT.Views.MainView.Commands {
  using Cannoli.v4_0.Commands;
  using Cannoli.v4_0.Base;
  using Cannoli.Interfaces.ViewModels;
  /// <summary>
  /// Class <c>CopySectionParametersCommand</c> is a copy section data relay command wiring class
  /// for the main view model.
  /// </summary>
  public class CopySectionParametersCommand : ICopySectionParametersCommand {
    #region Public Properties

    public MainViewModel ViewModel { get; set; }

    #endregion Public Properties

    #region Constructors

    public CopySectionParametersCommand() {
     
    }
    #endregion Constructors
    #region Public Methods
    public void ExecuteCommand(object i_Param) => this.ViewModel.copySectionDataToBuffer(i_Param);

    /// <summary>
    /// A null selection list, or one with zero or several items, disables the command.
    /// </summary>
    public bool CanExecuteCommand(object i_Param) => this.ViewModel.SelectedSectionItems != null && this.ViewModel.SelectedSectionItems.Count == 1;

    public IRelayCommand<object> Wire(IViewModel i_Vm) {
      // The "as" cast gives null for any IViewModel that is not a MainViewModel.
      this.ViewModel = i_Vm as MainViewModel;

      return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
    }
    #endregion Public Methods    
  }
}

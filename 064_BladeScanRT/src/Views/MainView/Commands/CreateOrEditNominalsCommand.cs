/*
 * Opens the nominals editor as an owned, non-modal window. The editor is seeded with a Clone of
 * each main-view section rather than with the section objects themselves. The editor also gets the
 * main view's display precision, theme, selected index and the minus-tolerance sign setting. The
 * main view is flagged disabled before the editor is shown, and Show does not block. So this
 * method returns while the editor is still open.
 */
namespace BladeScanRT.Views.MainView.Commands {
  using System.Collections.ObjectModel;
  using System.Windows;
  using CytaVik.Toolkit.Managers;
  using Cannoli.v4_0.Commands;
  using Cannoli.v4_0.Base;
  using Cannoli.Interfaces.ViewModels;
  using BladeScanRT.Views.EditNominalsView;
  using BladeScanRT.Properties;
  /// <summary>
  /// Class <c>CreateOrEditNominalsCommand</c> implements the <see cref="ICreateOrEditNominalsCommand"/> interface.
  /// </summary>
  public class CreateOrEditNominalsCommand : ICreateOrEditNominalsCommand {
    #region Public Properties
    public MainViewModel ViewModel { get; set; }

    #endregion Public Properties

    #region Constructors

    public CreateOrEditNominalsCommand() {
    }

    #endregion Constructors

    #region Public Methods

    public bool CanExecuteCommand(object param) => true;

    public void ExecuteCommand(object param) {
      var editNominalsViewModel = new EditNominalsViewModel(this.ViewModel.OwnerCommand) {
        MainViewModel = this.ViewModel,
        Title = this.ViewModel.Sections == null || this.ViewModel.Sections.Count == 0 ? Resources.ButtonCreateNomFile : Resources.ButtonEditNominals,
        DarkTheme = this.ViewModel.DarkTheme
      };

      this.ViewModel.IsViewDisabled = true;
      if (this.ViewModel.Sections != null) {
        editNominalsViewModel.Sections = new ObservableCollection<CytaVik.CustomCommands.Blade.BladeSection>();
        foreach (var section in this.ViewModel.Sections) {
          // Each copy is cast through object to BladeSection, and its name is registered with
          // SectionNameCreator. The copies are added in the same order as the main list.
          editNominalsViewModel.Sections.Add((CytaVik.CustomCommands.Blade.BladeSection)(object)section.Clone());
          editNominalsViewModel.SectionNameCreator.AddName(section.Name);
        }
      }
      else {
        // Even with no sections the editor gets an empty collection, so the Count check below
        // never sees null.
        editNominalsViewModel.Sections = new ObservableCollection<CytaVik.CustomCommands.Blade.BladeSection>();
      }

      editNominalsViewModel.DisplayPrecision = this.ViewModel.DisplayPrecision;
      // The setting is reached by casting the owner command's CommandManager to IToolkitManager
      // and reading the part program manager's current settings.
      editNominalsViewModel.MinusToleranceShowNegative = ((IToolkitManager)this.ViewModel.OwnerCommand.CommandManager).PartProgramManager.CurrentSettings.MinusTolsShowNegative;
      var editNominalsView = new EditNominalsView(editNominalsViewModel) {
        Owner = (Window)this.ViewModel.MainWindow
      };
      // The selected index and the pre-show UI adjustment are applied only when at least one
      // section was copied.
      if (editNominalsViewModel.Sections.Count > 0) {
        // The copies keep the main list's order, so the same index points at the matching copy.
        editNominalsViewModel.SelectedSectionIndex = this.ViewModel.SelectedIndex;
        editNominalsViewModel.uiAdjustingBeforeShowingUp();
      }

      editNominalsView.Show();
    }
    public IRelayCommand<object> Wire(IViewModel viewModel) {
      this.ViewModel = viewModel as MainViewModel;

      return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
    }

    #endregion Public Methods
  }
}

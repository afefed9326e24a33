/*
 * Once wired to a main view model, this command copies the user's customized values from the
 * interface into it and then refreshes the default reported dimensions from the current selection.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace RoughnessEvaluation.Views.MainView.Commands {
    public class ShowDefaultsCommand : IApplyDefaultCommand, IRelayCanExecuteParamCommand<object> {
        #region Properties
        public MainViewModel ViewModel { get; set; }

        #endregion Properties

        #region Constructors
        public ShowDefaultsCommand() {
        }

        #endregion Constructors

        #region Methods

        public void ExecuteCommand(object i_obj) {
            ViewModel.updateCustomizedValuesFromUserInterface();
            ViewModel.updateDefaultReportedDimensionsFromSelected();
        }

        public bool CanExecuteCommand(object i_obj) {
            return true;
        }

        /// <summary>
        /// Wire must run before the returned relay command fires, because ExecuteCommand reads
        /// ViewModel.
        /// </summary>
        public IRelayCommand<object> Wire(IViewModel i_Vm) {
            // A view model that is not a MainViewModel leaves ViewModel null here.
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
        }
        #endregion Methods

    }
}

/*
 * Command object for the main view whose action is empty. Wire keeps the view model and returns a
 * RelayCommand over ExecuteCommand, which does nothing, and CanExecuteCommand, which always allows
 * execution.
 */
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using System;

namespace OptimizeWizard.Views.MainView.Commands
{
    public class SampleMainViewCommand : ISampleMainViewCommand, IRelayCanExecuteCommand
    {
        #region Constructors and Props

        public MainViewModel ViewModel { get; set; }

        public SampleMainViewCommand()
        {
        }

        #endregion Constructors and Props

        #region Methods

        public void ExecuteCommand()
        {
        }

        public bool CanExecuteCommand()
        {
            return true;
        }

        public IRelayCommand Wire(Cannoli.v5_0.Interfaces.ViewModels.IViewModel i_Vm)
        {
            // The as cast leaves ViewModel null when the given view model is not a MainViewModel.
            this.ViewModel = i_Vm as MainViewModel;
            return new RelayCommand(new Action(this.ExecuteCommand), new Func<bool>(this.CanExecuteCommand));
        }

        #endregion Methods
    }
}

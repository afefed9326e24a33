/*
 * Command that makes the given value option the only default of its trace. It clears IsDefault on
 * every option of the option's Parent, flags the given option and sets it as Parent.DefaultOption.
 * Wire returns an always-enabled RelayCommand that takes the option as its parameter.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace TraceFieldView.Views.MainView.Commands
{
    /// <summary>
    /// Interaction logic for SetValueOptionAsDefaultCommand.
    /// </summary>
    public class SetValueOptionAsDefaultCommand : ISetValueOptionAsDefaultCommand
    {
        /// <summary>
        /// Interaction logic for ViewModel.
        /// </summary>
        public IViewModel ViewModel { get; set; }


        public void ExecuteCommand(object i_obj)
        {
            // The parameter must be a TraceValueOption with Parent set; anything else leads to a
            // null dereference.
            TraceValueOption item = i_obj as TraceValueOption;

            // Clearing every sibling first leaves exactly one option flagged.
            foreach (var option in item.Parent.ValueOptions)
            {
                option.IsDefault = false;
            }

            item.IsDefault = true;
            item.Parent.DefaultOption = item;
        }
        public bool CanExecuteCommand(object i_obj)
        {
            return true;
        }


        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}

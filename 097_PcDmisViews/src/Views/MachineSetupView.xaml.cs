/*
 * Code-behind for the machine setup view. It passes a MachineSetupViewModel to the bindings and
 * copies the tree's selection into it. An exposed ItemModel sets SelectedComponent to its
 * ItemName, and any other selection clears it to an empty string.
 */
using System.Windows;
using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for MachineSetupView.xaml
    /// </summary>
    public partial class MachineSetupView
    {
        public MachineSetupView()
        {
            InitializeComponent();
        }

        public MachineSetupView(MachineSetupViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }


        private void TreeView_OnSelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            if (this.DataContext is MachineSetupViewModel vm)
            {
                if (e != null)
                {
                    // A null NewValue and an item that is not exposed both fall to the else
                    // branch.
                    if (e.NewValue is MachineSetupViewModel.ItemModel iItem && iItem.IsExposed)
                    {
                        vm.SelectedComponent = iItem.ItemName;
                    }
                    else
                    {
                        vm.SelectedComponent = "";
                    }
                }
            }
        }
    }
}

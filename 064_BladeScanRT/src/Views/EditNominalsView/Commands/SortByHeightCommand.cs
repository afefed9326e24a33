/*
 * Flips the section list between ascending and descending height order on each run, using
 * AreSortedByHeightAsc to know the current direction.
 */
using Cannoli.v4_0.Commands;
using System.Collections.Generic;
using System.Linq;
using System.Collections.ObjectModel;
using CytaVik.CustomCommands.Blade;


namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class SortByHeightCommand : ISortByHeightCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }
        #region ================ Constructors ================ 

        public SortByHeightCommand()
        {
        }
        #endregion ================ Constructors ================ 

        #region ================ Interactions ================ 
        public void ExecuteCommand(object i_obj)
        {
            List<BladeSection> sortedSections = new List<BladeSection>();
            // Example: heights 3, 1, 2 with the flag false become 1, 2, 3 and the flag turns true;
            // the next run gives 3, 2, 1. Sections of equal height keep their relative order.
            if (ViewModel.AreSortedByHeightAsc)
            {
                sortedSections = ViewModel.Sections.OrderByDescending(section => section.Height).ToList();
            }
            else
            {
                sortedSections = ViewModel.Sections.OrderBy(section => section.Height).ToList();
            }
            // Sections gets a new ObservableCollection instead of the old one being reordered in
            // place.
            ViewModel.Sections = new ObservableCollection<BladeSection>(sortedSections);
            ViewModel.AreSortedByHeightAsc = !ViewModel.AreSortedByHeightAsc;

        }

        public bool CanExecuteCommand(object i_obj)
        {
            // Enabled only when Sections is non-null and non-empty.
            return ViewModel.Sections != null && ViewModel.Sections.Count > 0;
        }

        public IRelayCommand<object> Wire(Cannoli.Interfaces.ViewModels.IViewModel i_Vm)
        {
            ViewModel = i_Vm as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
        #endregion ================ Interactions ================ 
    }
}

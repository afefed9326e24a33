/*
 * Deletes the selected section from the editor and picks a neighbour to select next. Besides the
 * list, it keeps the name creator, the data grid, the height-sort flag and the change event in
 * step with the removal.
 */
using Cannoli.v4_0.Commands;
using CytaVik.CustomCommands.Blade;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class RemoveSectionsCommand : IRemoveSectionsCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }
        #region ================ Constructors ================ 

        public RemoveSectionsCommand()
        {
        }
        #endregion ================ Constructors ================ 

        #region ================ Interactions ================ 
        public void ExecuteCommand(object i_obj)
        {
            BladeSection selectedSection = ViewModel.SelectedSection;
            // CanExecuteCommand is always true, so a missing selection is handled here by doing
            // nothing.
            if (selectedSection != null)
            {
                // The index is read before Remove, since afterwards the section is no longer
                // found.
                int selectedSectionIdx = ViewModel.Sections.IndexOf(selectedSection);
                ViewModel.Sections.Remove(selectedSection);
                if (ViewModel.SectionNameCreator.ContainName(selectedSection.Name))
                {
                    ViewModel.SectionNameCreator.RemoveName(selectedSection.Name);
                }
                // With no sections left, only the change event is raised; selection, grid refresh
                // and the sort-flag update are skipped.
                if (ViewModel.Sections.Count == 0)
                {
                    ViewModel.raiseSectionsRelatedChangedEvent();
                    return;
                }
                else
                {
                    // Example: with three sections, removing the one at index 2 leaves two, so the
                    // index is clamped to 1. Removing index 0 selects the section that moved into
                    // slot 0.
                    if (selectedSectionIdx >= ViewModel.Sections.Count)
                    {
                        selectedSectionIdx = ViewModel.Sections.Count - 1;
                    }
                    ViewModel.SelectedSection = ViewModel.Sections[selectedSectionIdx];
                    ViewModel.MyView.DataGridSections.Items.Refresh();
                    ViewModel.setAreSectionsSortedByHeightAscending();
                    ViewModel.raiseSectionsRelatedChangedEvent();
                }
            }
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return true;
        }

        public IRelayCommand<object> Wire(Cannoli.Interfaces.ViewModels.IViewModel i_Vm)
        {
            ViewModel = i_Vm as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
        #endregion ================ Interactions ================ 
    }
}

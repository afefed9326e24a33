/*
 * Opens the window for adding new sections on top of the nominals editor. ExecuteCommand builds an
 * AddNewSectionsViewModel that shares the editor's owner command and links back to the editor view
 * model. The new view model starts with a copy of the editor's display precision and five
 * add-section settings. The command then disables the editor view, seeds the new view model's name
 * creator with the names of the current sections, and shows the window modelessly.
 */
using BladeScanRT.Views.AddNewSectionsView;
using Cannoli.v4_0.Commands;
using CytaVik.CustomCommands.Blade;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class AddNewSectionsCommand : IAddNewSectionsCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }
        #region ================ Constructors ================ 

        public AddNewSectionsCommand()
        {
        }
        #endregion ================ Constructors ================ 

        #region ================ Interactions ================ 
        public void ExecuteCommand(object i_obj)
        {
            AddNewSectionsViewModel addNewSectionsViewModel = new AddNewSectionsViewModel(ViewModel.OwnerCommand)
            {
                EditNominalsViewModel = ViewModel,
                DisplayPrecision = ViewModel.DisplayPrecision
            };
            addNewSectionsViewModel.AddNewSectionsSettings.MinDistance = ViewModel.AddNewSectionsSettings.MinDistance;
            addNewSectionsViewModel.AddNewSectionsSettings.MaxDistance = ViewModel.AddNewSectionsSettings.MaxDistance;
            addNewSectionsViewModel.AddNewSectionsSettings.RadialZone = ViewModel.AddNewSectionsSettings.RadialZone;
            addNewSectionsViewModel.AddNewSectionsSettings.SkewAngle = ViewModel.AddNewSectionsSettings.SkewAngle;
            addNewSectionsViewModel.AddNewSectionsSettings.NosePosition = ViewModel.AddNewSectionsSettings.NosePosition;
            // Owner ties the new window to the editor's view. Show below returns at once, so this
            // method finishes while the window is still open.
            var window = new AddNewSectionsView.AddNewSectionsView(addNewSectionsViewModel) { Owner = ViewModel.MyView };
            ViewModel.IsViewDisabled = true;
            // Sections may be null; then no names are registered and the window still opens.
            if (ViewModel.Sections != null)
            {
                foreach (var section in ViewModel.Sections)
                {
                    addNewSectionsViewModel.SectionNameCreator.AddName(section.Name);
                }
            }

            window.Show();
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

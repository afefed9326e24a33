/*
 * Holds the state the settings page binds to and forwards user edits to the owning service. The
 * face and activation setters call the service's actions only when Set reports a change and the
 * service is not Locked. The filter index setter calls TipsOnlyChangedEvent on any reported
 * change, whatever the lock state. The constructor raises Locked while seeding defaults, so that
 * seeding does not invoke the face or activation actions.
 */
using System.Collections.ObjectModel;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using ClearanceCubeSettingsWindow.Services;
using ClearanceCubeSettingsWindow.Views.ClearanceCubeSettingsWindow.Models;
using PcDmisShared;

namespace ClearanceCubeSettingsWindow.Views.ClearanceCubeSettingsWindow
{
    /// <summary>
    /// ViewModel class for a ClearanceCubeSettingsWindow.
    /// </summary>
    public class ClearanceCubeSettingsWindowViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// The service whose Locked flag and actions the setters below consult on each change.
        /// </summary>
        public ClearanceCubeSettingsWindowService ControlService { get; set; }

        /// <summary>
        /// Gets or sets the display message.
        /// </summary>
        public string DisplayMessage
        {
            get => Get<string>();
            set => Set(value);
        }

        public ObservableCollection<string> CommandIDs
        {
            get => Get<ObservableCollection<string>>();
            set 
            {
                Set(value);
                // Replacing the list always resets the selection to the first entry, even when the
                // new list is empty.
                this.SelectedFeatureIDIndex = 0;
            }
        }

        public ObservableCollection<string> Options
        {
            get => Get<ObservableCollection<string>>();
            set => Set(value);
        }

        public int SelectedFilterIndex
        {
            get => Get<int>();
            set
            {
                // The event is raised only when Set reports a change, so reselecting the same
                // filter raises nothing; unlike the face setters, this one does not check Locked.
                if (Set(value))
                {
                    ControlService.TipsOnlyChangedEvent();
                }
            }
        }

        public ObservableCollection<bool> Faces
        {
            get => Get<ObservableCollection<bool>>();
            set => Set(value);
        }

        public int SelectedFeatureIDIndex
        {
            get => Get<int>();
            set => Set(value);
        }

        public bool ActivateClearanceCubeMoves
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // Locked is true while the service pushes a value in, which keeps host-driven
                    // updates from being sent back to the host.
                    if (!ControlService.Locked)
                    {
                        ControlService.ActivateClearanceCubeMovesEvent(value);
                    }
                }
            }
        }

        public ClearanceCubeSettingsEnums StartingFace
        {
            get => Get<ClearanceCubeSettingsEnums>();
            set
            {
                if (Set(value))
                {
                    // Same guard as ActivateClearanceCubeMoves; the enum is passed back as its int
                    // value, e.g. ZPLUSFACE as 5.
                    if (!ControlService.Locked)
                    {
                        ControlService.StartingFaceSelectedEvent((int)value);
                    }
                }
            }
        }

        public ClearanceCubeSettingsEnums EndingFace
        {
            get => Get<ClearanceCubeSettingsEnums>();
            set
            {
                if (Set(value))
                {
                    if (!ControlService.Locked)
                    {
                        ControlService.EndingFaceSelectedEvent((int)value);
                    }
                }
            }
        }

        public bool TipCommandOnly
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool MixedCommands
        {
            get => Get<bool>();
            set => Set(value);
        }

        public ClearanceCubeSettingsWindowViewModel(ClearanceCubeSettingsWindowService service)
        {
            ControlService = service;
            // Locked is raised before seeding so that the defaults below reach the view without
            // invoking the service's face or activation actions.
            ControlService.Locked = true;
            CommandIDs = new ObservableCollection<string>();
            ActivateClearanceCubeMoves = true;
            StartingFace = ClearanceCubeSettingsEnums.USETIPVECTOR;
            EndingFace = ClearanceCubeSettingsEnums.USETIPVECTOR;
            TipCommandOnly = false;
            // Locked must be cleared here, or later user edits to faces and activation would never
            // reach the service.
            ControlService.Locked = false;
            // The order matters: GetTipCommandsOnly treats index 1, the Tips entry, as the
            // tips-only filter.
            Options = new ObservableCollection<string>() { PcDmisShared.Properties.Resources.Features, PcDmisShared.Properties.Resources.Tips };

        }
    }
}

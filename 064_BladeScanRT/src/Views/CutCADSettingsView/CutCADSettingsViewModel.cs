/*
 * View model for the cut-CAD settings dialog, holding the settings object, a help topic and the
 * display precision. Both constructors start from the same defaults as the add-sections view
 * model: one level at height 0, no skew, distances 0.1 to 1.0, radial zone 3.0 and nose position
 * 1. They differ only in whether an owner command is supplied.
 */
using BladeScanRT.Behaviors;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.PartProgram;

namespace BladeScanRT.Views.CutCADSettingsView
{
    public class CutCADSettingsViewModel : NotifyPropertyViewModel
    {
        public CytaVik.CustomCommands.BladeScanRT OwnerCommand { get; }
        public Views.EditNominalsView.EditNominalsViewModel EditNominalsViewModel { get; set; }
        /// <summary>
        /// Reads through OwnerCommand, so it needs the constructor that takes a command.
        /// </summary>
        public MEASUREMENT_UNITS Unit => OwnerCommand.Unit;

        public HelpTopicClass HelpTopic
        {
            get => Get<HelpTopicClass>();
            set => Set(value);
        }

        public Models.AddNewSectionsSettings AddNewSectionsSettings
        {
            get => Get<Models.AddNewSectionsSettings>();
            set => Set(value);
        }


        public int DisplayPrecision
        {
            get => Get<int>();
            set => Set(value);
        }

        /// <summary>
        /// OwnerCommand stays null here; the null-conditional leaves the help manager null instead
        /// of throwing.
        /// </summary>
        public CutCADSettingsViewModel()
        {
            HelpTopic = new HelpTopicClass { Topic = 91052, HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager };

            AddNewSectionsSettings = new Models.AddNewSectionsSettings()
            {
                NosePosition = 1,
                MinDistance = 0.1,
                MaxDistance = 1.0,
                RadialZone = 3.0,
                SkewAngle = 0,
                Levels = 1,
                StartHeight = 0,
                EndHeight = 0
            };
        }

        /// <summary>
        /// Stores the command first, so the help manager can be read from it on the next line.
        /// </summary>
        public CutCADSettingsViewModel(CytaVik.CustomCommands.BladeScanRT ownerCommand)
        {
            OwnerCommand = ownerCommand;
            HelpTopic = new HelpTopicClass { Topic = 91052, HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager };
            AddNewSectionsSettings = new Models.AddNewSectionsSettings()
            {
                NosePosition = 1,
                MinDistance = 0.1,
                MaxDistance = 1.0,
                RadialZone = 3.0,
                SkewAngle = 0,
                Levels = 1,
                StartHeight = 0,
                EndHeight = 0
            };
        }
    }
}

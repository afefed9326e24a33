/*
 * Holds two tolerance values, PTol and MTol, as change-notifying properties kept in the base
 * class's Get and Set storage, plus the help topic for the dialog. The owner command is fixed at
 * construction and is the only path to the help manager.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using BladeScanRT.Behaviors;
using CytaVik.CustomCommands;
using System.Windows;
using System.Windows.Input;

namespace BladeScanRT.Views.SetTolerancesView
{
    public class SetTolerancesViewModel : NotifyPropertyViewModel
    {
        public SetTolerancesView MyView { get; set; }

        /// <summary>
        /// Get-only, so it stays null for instances built with the parameterless constructor.
        /// </summary>
        public CytaVik.CustomCommands.BladeScanRT OwnerCommand { get; }

        public double PTol
        {
            get => Get<double>(nameof(PTol));
            set => Set<double>(value, nameof(PTol));
        }

        public double MTol
        {
            get => Get<double>(nameof(MTol));
            set => Set<double>(value, nameof(MTol));
        }

        public HelpTopicClass HelpTopic
        {
            get => Get<HelpTopicClass>(nameof(HelpTopic));
            set => Set<HelpTopicClass>(value, nameof(HelpTopic));
        }

        /// <summary>
        /// OwnerCommand is always null here, so the null-conditional chain leaves HelpManager null.
        /// </summary>
        public SetTolerancesViewModel()
        {
            HelpTopic = new HelpTopicClass
            {
                Topic = 92004u,
                HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager,
            };
        }

        /// <summary>
        /// The owner is assigned before the help topic is built because HelpManager is read through
        /// it; a null owner still gives a null HelpManager, but a non-null owner with a null
        /// CommandManager throws.
        /// </summary>
        public SetTolerancesViewModel(CytaVik.CustomCommands.BladeScanRT ownerCommand)
        {
            OwnerCommand = ownerCommand;
            HelpTopic = new HelpTopicClass
            {
                Topic = 92004u,
                HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager,
            };
        }
    }
}

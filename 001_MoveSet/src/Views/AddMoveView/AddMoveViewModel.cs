/*
 * Holds the add-move window's fields: move type as an int, X, Y, Z, display precision and a help
 * topic. Each property stores its value through the base class's Get and Set. MainViewModel is
 * assigned by the creator after construction, and the window's handlers use it to reach the move
 * list.
 */
namespace MoveSet.Views.AddMoveView
{
    using Base.MachineAccess;
    using Behaviors;
    using MainView;
    using Cannoli.v4_0.Base;
    using Cannoli.Interfaces.ViewModels;
    using CytaVik.CustomCommands;
    using CytaVik.Toolkit.Command;
    using CytaVik.Toolkit.Managers.Interfaces;

    public class AddMoveViewModel : NotifyPropertyViewModel
    {
        public MoveSet OwnerCommand { get; }

        public MainViewModel MainViewModel { get; set; }

        public int Type
        {
            get => Get<int>();
            set => Set(value);
        }

        public double X
        {
            get => Get<double>();
            set => Set(value);
        }

        public double Y
        {
            get => Get<double>();
            set => Set(value);
        }

        public double Z
        {
            get => Get<double>();
            set => Set(value);
        }

        public int DisplayPrecision
        {
            get => Get<int>();
            set => Set(value);
        }

        public HelpTopicClass HelpTopic
        {
            get => Get<HelpTopicClass>();
            set => Set(value);
        }

        public AddMoveViewModel(MoveSet ownerCommand)
        {
            this.OwnerCommand = ownerCommand;

            // The null-conditional makes the whole HelpManager chain null when no owner command is
            // given, as in the design-time subclass.
            this.HelpTopic = new HelpTopicClass()
            {
                Topic = 0x000163AE,
                HelpManager = this.OwnerCommand?.CommandManager.PartProgramManager.HelpManager
            };
        }
    }
}

/*
 * Holds the dialog's editable state and copies it to and from the owning EquatorModeCommand's
 * toggle. The mode is stored as the toggle's SelectedIndex. Every method leaves defaults or
 * returns early when OwnerCommand is null, which is what the designer subclass passes.
 */
using EquatorModeCommand.Views.MainView.Design;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using System.Collections.Generic;
using System.Linq;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.PartProgram;


namespace EquatorModeCommand.Views.MainView
{
    /// <summary>
    /// The ordinals 0, 1 and 2 must match the toggle's option order (master, measure, end) and the
    /// cases in the command's DoExecute switch.
    /// </summary>
    public enum EquatorModeEnum
    {
        Master,
        Measure,
        End
    }

    public class MainViewModel : NotifyPropertyViewModel
    {
        public readonly List<string> ExistingCommmandsId = new List<string>();
        public MainViewModel(CytaVik.CustomCommands.EquatorModeCommand command)
        {
            this.OwnerCommand = command;
        }

        public MainView MainWindow { get; set; }

        /// <summary>
        /// The command will read/write value from/to this instance when its View (Dialog) opens/closes
        /// </summary>
        public CytaVik.CustomCommands.EquatorModeCommand OwnerCommand { get; }


        /// <summary>
        /// True if the command is into edited mode.
        /// </summary>
        public bool isEdit { get => Get<bool>(); set => Set(value); }

        /// <summary>
        /// Example: a toggle index of 1 reads back as Measure, and saving Measure writes 1.
        /// </summary>
        public EquatorModeEnum EquatorMode { get => Get<EquatorModeEnum>(); set => Set(value); }

        #region IO



        /// <summary>
        /// Check this command is in edit mode.
        /// </summary>
        public void checkInEditMode()
        {
            // Reset first, so a null owner leaves the flag false rather than keeping an earlier
            // value.
            isEdit = false;
            if (OwnerCommand != null)
            {
                isEdit = OwnerCommand.isInEditMode();
            }
        }

        public void readFromCommand()
        {
            if (OwnerCommand == null)
            {
                return;
            }
            EquatorMode = (EquatorModeEnum)OwnerCommand.EquatorModeToggle.SelectedIndex;
        }

        public void saveToCommand()
        {
            if (OwnerCommand == null)
            {
                return;
            }

            // Changes the index on the Toggle instance the command already holds, instead of
            // replacing that Toggle.
            OwnerCommand.EquatorModeToggle.SelectedIndex = (int)EquatorMode;
        }
        #endregion IO
    }


}

// Stand-in for the toolkit SDK's CytaVik.Toolkit.PartProgram (part-program manager, current
// settings, units) and CytaVik.Toolkit.Matchers. Only the members the parts call.
using System;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Help;
using CytaVik.Toolkit.Matchers;
using CytaVik.Toolkit.Sensors;

namespace CytaVik.Toolkit.PartProgram
{
    public enum MEASUREMENT_UNITS
    {
        UNITS_MM = 0,
        MM = UNITS_MM,
        METRIC = UNITS_MM,
        UNIT_MM = UNITS_MM,
        MEASUREMENT_UNITS_MM = UNITS_MM,
        MEASUREMENT_UNITS_MILLIMETER = UNITS_MM,
        UNITS_INCH = 1,
        INCH = UNITS_INCH,
        Inch = UNITS_INCH,
        MINCH = UNITS_INCH,
        UNIT_INCH = UNITS_INCH,
        MEASUREMENT_UNITS_INCH = UNITS_INCH,
    }

    /// <summary>The host's part program as a command sees it.</summary>
    public partial interface IPartProgramManager
    {
        ICommandManager CommandManager { get; }
        IExecutionManager ExecutionManager { get; }
        CurrentSettings CurrentSettings { get; }
        IHelpManager HelpManager { get; }

        /// <summary>The last command of the part program.</summary>
        IToolkitCommand LastCommand { get; }

        /// <summary>A new command's ID: the creation info's ID prefix and the next free number.</summary>
        string GenerateCommandID(ICommandCreationInfo i_Info);

        /// <summary>
        /// Walks back from the command before i_Start while the matcher returns true; returns the
        /// command where it returned false, or null.
        /// </summary>
        IToolkitCommand FindCommandBefore(CommandMatcher i_Matcher, IToolkitCommand i_Start);

        /// <summary>The alignment in force at the command, or null.</summary>
        IAlignment GetAlignment(IToolkitCommand i_Command);
    }

    /// <summary>The part program's settings by name; the properties read the usual names.</summary>
    public partial class CurrentSettings : DataDictionary
    {
        public double MoveSpeed => Convert.ToDouble(Get("MoveSpeed"));

        public int DisplayPrecision => Convert.ToInt32(Get("DisplayPrecision"));

        public MEASUREMENT_UNITS Units => Get("Units") is MEASUREMENT_UNITS ? (MEASUREMENT_UNITS)Get("Units") : MEASUREMENT_UNITS.UNITS_MM;

        public bool CreatePathLines => Get("CreatePathLines") is bool && (bool)Get("CreatePathLines");

        public string StatusMessage
        {
            get { return Get("StatusMessage") as string; }
            set { Set("StatusMessage", value); }
        }

        public ISensorTip SettingsTip => Get("Tip") as ISensorTip;
    }
}

namespace CytaVik.Toolkit.Matchers
{
    /// <summary>Looks at one command during a walk of the part program; false stops the walk.</summary>
    public delegate bool CommandMatcher(IToolkitCommand i_Command);
}

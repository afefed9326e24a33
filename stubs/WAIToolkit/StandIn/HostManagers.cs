// Stand-in for the measuring host's side of the toolkit (the role of 046_PCDToolkitWrapper's
// PCDMISCommandManager / PCDMISPartProgramManager / PCDMISHelpManager): an in-memory part program
// whose commands, settings and help requests a run can read.
using System;
using System.Collections.Generic;
using System.Linq;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Help;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Matchers;
using CytaVik.Toolkit.PartProgram;

namespace WAIToolkit.StandIn
{
    /// <summary>The part program's commands in program order.</summary>
    public partial class HostCommandManager : ToolkitManager, ICommandManager, IToolkitManager, IDisposable
    {
        /// <summary>
        /// Holds the part program as one list of commands in program order, filled by Add or by
        /// Create, which picks the factory's creation info by GUID and gives the new command a
        /// fresh instance GUID. IDs are matched ignoring case; GenerateCommandID counts up from 1
        /// to the first free prefix plus number, so with CIR1 and CIR2 taken it gives CIR3.
        /// FindCommandBefore walks back from just before i_Start, or from the end, and returns the
        /// first command the matcher rejects; every command gets the same Alignment.
        /// </summary>
        private readonly List<IToolkitCommand> m_Commands = new List<IToolkitCommand>();

        public HostCommandManager()
        {
            PartProgram = new HostPartProgramManager(this);
        }

        public HostPartProgramManager PartProgram { get; }

        public IPartProgramManager PartProgramManager => PartProgram;

        public IList<IToolkitCommand> Commands => m_Commands.AsReadOnly();

        public void Add(IToolkitCommand i_Command)
        {
            m_Commands.Add(i_Command);
        }

        /// <summary>
        /// Creates a command the way the host does: the factory's creation info of that GUID, a new
        /// instance GUID, then the command is appended to the part program. Null when the factory
        /// has no such creation info or makes no command.
        /// </summary>
        public IToolkitCommand Create(IToolkitCommandFactory i_Factory, Guid i_CreationGUID)
        {
            ICommandCreationInfo info = i_Factory.CreationInfos.FirstOrDefault(i => i.CreationGUID == i_CreationGUID);
            if (info == null)
            {
                return null;
            }
            IToolkitCommand command = i_Factory.DoCreateCommand(info, Guid.NewGuid(), this);
            if (command != null)
            {
                Add(command);
            }
            return command;
        }

        public IToolkitCommand GetCommand(string i_ID)
        {
            if (string.IsNullOrEmpty(i_ID))
            {
                return null;
            }
            return m_Commands.FirstOrDefault(c => string.Equals(c.ID, i_ID, StringComparison.OrdinalIgnoreCase));
        }

        public IToolkitCommand GetCommand(Guid i_InstanceGUID)
        {
            return m_Commands.FirstOrDefault(c => c.InstanceGUID == i_InstanceGUID);
        }

        public void Dispose()
        {
            PartProgram.Execution.Dispose();
        }
    }

    public partial class HostPartProgramManager : ToolkitManager, IPartProgramManager
    {
        private readonly HostCommandManager m_CommandManager;

        public HostPartProgramManager(HostCommandManager i_CommandManager)
        {
            m_CommandManager = i_CommandManager;
            Execution = new HostExecutionManager(this);
            Help = new HostHelpManager();
            Settings = new CurrentSettings();
            foreach (KeyValuePair<string, object> setting in DefaultSettings)
            {
                Settings.Add(setting.Value, new CytaVik.Toolkit.Command.CommandData.ToolkitMetaData(setting.Key));
            }
        }

        /// <summary>Settings a new part program starts with.</summary>
        public static readonly IDictionary<string, object> DefaultSettings = new Dictionary<string, object>
        {
            { "MoveSpeed", 50.0 },
            { "DisplayPrecision", 4 },
            { "Units", MEASUREMENT_UNITS.UNITS_MM },
            { "CreatePathLines", false },
            { "StatusMessage", string.Empty },
            { "SystemHiddenDataPath", string.Empty },
            { "Tip", null },
        };

        public HostExecutionManager Execution { get; }
        public HostHelpManager Help { get; }
        public CurrentSettings Settings { get; }

        /// <summary>The alignment in force; null means part and machine coordinates are the same.</summary>
        public IAlignment Alignment { get; set; }

        public ICommandManager CommandManager => m_CommandManager;
        public IExecutionManager ExecutionManager => Execution;
        public CurrentSettings CurrentSettings => Settings;
        public IHelpManager HelpManager => Help;

        public IToolkitCommand LastCommand => m_CommandManager.Commands.LastOrDefault();

        public string GenerateCommandID(ICommandCreationInfo i_Info)
        {
            string prefix = i_Info?.IdPrefix;
            if (string.IsNullOrEmpty(prefix))
            {
                return string.Empty;
            }
            int number = 1;
            while (m_CommandManager.GetCommand(prefix + number) != null)
            {
                ++number;
            }
            return prefix + number;
        }

        public IToolkitCommand FindCommandBefore(CommandMatcher i_Matcher, IToolkitCommand i_Start)
        {
            IList<IToolkitCommand> commands = m_CommandManager.Commands;
            int index = i_Start == null ? -1 : commands.IndexOf(i_Start);
            if (index < 0)
            {
                index = commands.Count;
            }
            for (int i = index - 1; i >= 0; --i)
            {
                if (!i_Matcher(commands[i]))
                {
                    return commands[i];
                }
            }
            return null;
        }

        public IAlignment GetAlignment(IToolkitCommand i_Command) => Alignment;
    }

    /// <summary>Keeps the help topics asked for.</summary>
    public class HostHelpManager : IHelpManager
    {
        private readonly List<uint> m_Requested = new List<uint>();

        public IList<uint> Requested => m_Requested.AsReadOnly();

        public void WebHelp(uint i_HelpContext)
        {
            m_Requested.Add(i_HelpContext);
        }
    }
}

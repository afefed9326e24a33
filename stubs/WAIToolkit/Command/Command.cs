// Stand-in for the toolkit SDK's command base: CytaVik.Toolkit.Command (Command, IToolkitCommand,
// ICommandManager, BaseCommandFactory). Only the members the custom-command parts call.
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.Serialization;

namespace CytaVik.Toolkit.Command
{
    /// <summary>A command of the part program as the host and other commands see it.</summary>
    public partial interface IToolkitCommand
    {
        Guid CreationGUID { get; }
        Guid InstanceGUID { get; }
        string ID { get; set; }
        object Get(string i_Key);
    }

    /// <summary>The host's list of commands of the part program.</summary>
    public partial interface ICommandManager
    {
        IPartProgramManager PartProgramManager { get; }
        IToolkitCommand GetCommand(string i_ID);
        IToolkitCommand GetCommand(Guid i_InstanceGUID);
    }

    /// <summary>
    /// Base of every custom command: its values live in the data dictionary under their keys;
    /// InitializeData declares them when the command is built.
    /// </summary>
    public abstract partial class Command : DataDictionary, IToolkitCommand, ISerializationListener
    {
        private readonly Guid m_CreationGUID;
        private readonly Guid m_InstanceGUID;
        private readonly ICommandManager m_CommandManager;

        protected Command(Guid i_CreationGUID, Guid i_InstanceGUID, ICommandManager i_Manager, string i_ID)
        {
            m_CreationGUID = i_CreationGUID;
            m_InstanceGUID = i_InstanceGUID;
            m_CommandManager = i_Manager;
            InitializeData();
            base.Set("ID", i_ID ?? string.Empty);
        }

        /// <summary>Declares the values every command has: its ID and its type description.</summary>
        protected virtual void InitializeData()
        {
            Add(string.Empty, new ToolkitMetaData("ID"));
            Add(GetType().Name, new ToolkitMetaData("TypeDescription"));
        }

        public virtual Guid CreationGUID => m_CreationGUID;
        public Guid InstanceGUID => m_InstanceGUID;
        public ICommandManager CommandManager => m_CommandManager;

        public virtual string ID
        {
            get { return Get("ID") as string; }
            set { Set("ID", value); }
        }

        public string TypeDescription => Get("TypeDescription") as string;

        public virtual uint HelpContext => 0;

        protected override Guid ListenerGuid => m_InstanceGUID;

        public virtual void DoBeforeSerialization()
        {
        }

        public virtual void DoAfterDeserialization()
        {
        }
    }

    /// <summary>Extension calls on any command.</summary>
    public static partial class ToolkitCommandExtensions
    {
        public static string GetId(this IToolkitCommand i_Command) => i_Command?.ID ?? string.Empty;
    }

    public partial interface IToolkitCommandFactory
    {
        IList<ICommandCreationInfo> CreationInfos { get; }
        IToolkitCommand DoCreateCommand(ICommandCreationInfo i_Info, Guid i_InstanceGUID, ICommandManager i_CommandManager);
    }

    /// <summary>
    /// A command assembly's factory: it registers one creation info per command type and builds
    /// the command the host asks for by creation info.
    /// </summary>
    public abstract partial class BaseCommandFactory : IToolkitCommandFactory
    {
        private readonly List<ICommandCreationInfo> m_CreationInfos = new List<ICommandCreationInfo>();
        private bool m_Initialized;

        protected virtual void InitializeCreationInfos()
        {
        }

        protected void RegisterCreationInfo(ICommandCreationInfo i_Info)
        {
            m_CreationInfos.Add(i_Info);
        }

        /// <summary>The registered infos; the factory fills them on first read.</summary>
        public IList<ICommandCreationInfo> CreationInfos
        {
            get
            {
                if (!m_Initialized)
                {
                    m_Initialized = true;
                    InitializeCreationInfos();
                }
                return m_CreationInfos.AsReadOnly();
            }
        }

        public abstract IToolkitCommand DoCreateCommand(ICommandCreationInfo i_Info, Guid i_InstanceGUID, ICommandManager i_CommandManager);
    }
}

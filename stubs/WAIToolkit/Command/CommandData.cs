// Stand-in for the toolkit SDK's command data: CytaVik.Toolkit.Command.CommandData (the data
// dictionary behind commands and settings, meta data, Toggle, SerializableList, COORDS,
// COORDTYPE, DictionaryHelper). Only the members the custom-command parts call.
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Command;

namespace CytaVik.Toolkit.Command.CommandData
{
    /// <summary>Raised for every value set: the key (upper case), the new value, the owner's GUID.</summary>
    public delegate void CommandDataChangedDelegate(string i_Key, object i_Object, Guid i_Guid);

    public partial interface IDataDictionary
    {
        object Get(string i_Key);
        void Set(string i_Key, object i_Value);
        void Add(object i_Value, IToolkitMetaData i_MetaData);
        bool Contains(string i_Key);
    }

    /// <summary>
    /// Values by key (keys compare without case). Set raises the listeners; a key not read yet
    /// reads as null.
    /// </summary>
    public partial class DataDictionary : IDataDictionary
    {
        private readonly Dictionary<string, object> m_Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, IToolkitMetaData> m_MetaData = new Dictionary<string, IToolkitMetaData>(StringComparer.OrdinalIgnoreCase);
        private readonly List<CommandDataChangedDelegate> m_Listener = new List<CommandDataChangedDelegate>();

        public List<CommandDataChangedDelegate> Listener => m_Listener;

        public ICollection<string> Keys => m_Values.Keys;

        public ICollection<IToolkitMetaData> ToolkitMetaData => m_MetaData.Values;

        protected virtual Guid ListenerGuid => Guid.Empty;

        public bool Contains(string i_Key) => m_Values.ContainsKey(i_Key);

        public object Get(string i_Key)
        {
            object value;
            value = i_Key != null && m_Values.TryGetValue(i_Key, out value) ? value : null;
            // An alias value is read through its command's getter.
            return value is DictionaryAliasDelegate ? ((DictionaryAliasDelegate)value).Getter() : value;
        }

        public void Set(string i_Key, object i_Value)
        {
            object current;
            if (m_Values.TryGetValue(i_Key, out current) && current is DictionaryAliasDelegate && !(i_Value is DictionaryAliasDelegate))
            {
                // An alias value is written through its command's setter.
                ((DictionaryAliasDelegate)current).Setter(i_Value);
                return;
            }
            m_Values[i_Key] = i_Value;
            foreach (CommandDataChangedDelegate listener in m_Listener.ToArray())
            {
                listener(i_Key.ToUpperInvariant(), i_Value, ListenerGuid);
            }
        }

        public void Add(object i_Value, IToolkitMetaData i_MetaData)
        {
            m_Values[i_MetaData.Key] = i_Value;
            m_MetaData[i_MetaData.Key] = i_MetaData;
        }

        public bool Remove(string i_Key)
        {
            m_MetaData.Remove(i_Key);
            return m_Values.Remove(i_Key);
        }
    }

    public partial interface IToolkitMetaData
    {
        string Key { get; }
    }

    public enum COORDS
    {
        NONE = 0,
        COORDS_NONE = NONE,
        AXIS_NONE = NONE,
        NA = NONE,
        XYZ = 1,
        COORDS_3D = XYZ,
        COORDS_PART = 2,
        COORDS_MODEL = 3,
        Measured = 4,
        WORK = 5,
    }

    public enum COORDTYPE
    {
        None = 0,
        COORDTYPE_NONE = None,
        TYPE_NONE = None,
        NA = None,
        POINT = 1,
        TYPE_POINT = POINT,
        LOCATION = POINT,
        TYPE_VECTOR = 2,
        COORDTYPE_AXIS = 3,
        CART = 4,
        TemporaryCoordinates = 5,
    }

    /// <summary>
    /// Describes one value of a data dictionary. The host gives the flags their meaning (edit
    /// window, reporting, transforms); the stand-in keeps them as given.
    /// </summary>
    public partial class ToolkitMetaData : IToolkitMetaData
    {
        public ToolkitMetaData(string i_Key, params bool[] i_Flags)
            : this(i_Key, i_Flags, COORDS.NONE, COORDTYPE.None)
        {
        }

        public ToolkitMetaData(string i_Key, bool i_Flag1, bool i_Flag2, bool i_Flag3, COORDS i_Coords, COORDTYPE i_CoordType,
            bool i_Flag4, bool i_Flag5, bool i_Flag6)
            : this(i_Key, new[] { i_Flag1, i_Flag2, i_Flag3, i_Flag4, i_Flag5, i_Flag6 }, i_Coords, i_CoordType)
        {
        }

        private ToolkitMetaData(string i_Key, bool[] i_Flags, COORDS i_Coords, COORDTYPE i_CoordType)
        {
            Key = i_Key;
            Flags = i_Flags;
            Coords = i_Coords;
            CoordType = i_CoordType;
        }

        public string Key { get; }
        public bool[] Flags { get; }
        public COORDS Coords { get; }
        public COORDTYPE CoordType { get; }
    }

    /// <summary>A choice among fixed texts, shown as a toggle field in the edit window.</summary>
    public partial class Toggle
    {
        private readonly List<string> m_Options;
        private int m_SelectedIndex;

        public Toggle(List<string> i_Options, int i_SelectedIndex)
        {
            m_Options = new List<string>(i_Options);
            m_SelectedIndex = i_SelectedIndex;
        }

        public IList<string> Options => m_Options.AsReadOnly();

        public int SelectedIndex
        {
            get { return m_SelectedIndex; }
            set { m_SelectedIndex = value; }
        }

        /// <summary>The selected text; a text that is not an option leaves the selection as it was.</summary>
        public string Selected
        {
            get { return m_SelectedIndex >= 0 && m_SelectedIndex < m_Options.Count ? m_Options[m_SelectedIndex] : null; }
            set
            {
                int index = m_Options.IndexOf(value);
                if (index >= 0)
                {
                    m_SelectedIndex = index;
                }
            }
        }

        public override string ToString() => Selected;
    }

    /// <summary>A list the host can store in a command.</summary>
    public partial class SerializableList<T> : List<T>
    {
        public SerializableList()
        {
        }

        public SerializableList(IEnumerable<T> i_Items) : base(i_Items)
        {
        }
    }

    public static partial class DictionaryHelper
    {
        /// <summary>
        /// The commands another command refers to: each of its values held under a key ending in
        /// "Command" that names a command by its instance GUID.
        /// </summary>
        public static List<IToolkitCommand> GetExternalCommands(IToolkitCommand i_Command)
        {
            List<IToolkitCommand> commands = new List<IToolkitCommand>();
            CytaVik.Toolkit.Command.Command command = i_Command as CytaVik.Toolkit.Command.Command;
            if (command == null || command.CommandManager == null)
            {
                return commands;
            }
            foreach (string key in command.Keys)
            {
                if (key.EndsWith("Command", StringComparison.OrdinalIgnoreCase) && command.Get(key) is Guid)
                {
                    IToolkitCommand external = command.CommandManager.GetCommand((Guid)command.Get(key));
                    if (external != null)
                    {
                        commands.Add(external);
                    }
                }
            }
            return commands;
        }
    }
}

// Stand-in for the measuring host's commands (PCDLRN.Commands, PCDLRN.Command) and their data fields
// (ENUM_FIELD_TYPES with a type index, each holding a text) and data type list (DataTypes, DataType).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Threading;

namespace PCDLRN
{
    /// <summary>Marker of the command interface that event handlers take.</summary>
    public partial interface ICommand
    {
    }

    [DefaultMember("Item")]
    public partial class Commands : IEnumerable
    {
        internal readonly List<Command> List = new List<Command>();
        internal Command InsertAfter;
        readonly PartProgram part;

        internal Commands(PartProgram part)
        {
            this.part = part;
        }

        public PartProgram Parent
        {
            get { return part; }
        }

        public int Count
        {
            get { return List.Count; }
        }

        /// <summary>By 1-based number, or by the command's ID.</summary>
        public Command Item(object NameOrNum)
        {
            if (NameOrNum is string s)
            {
                foreach (Command c in List)
                    if (string.Equals(c.ID, s, StringComparison.OrdinalIgnoreCase)) return c;
                return null;
            }
            int i = Convert.ToInt32(NameOrNum);
            return i >= 1 && i <= List.Count ? List[i - 1] : null;
        }

        /// <summary>
        /// Adds a new command of the type, after the insertion point (InsertionPointAfter) or at the end,
        /// and raises OnAddObject. The insertion point moves on to the new command.
        /// </summary>
        public Command Add(OBTYPE Type, bool AutoPosition)
        {
            Command c = new Command(part, Type);
            int at = InsertAfter != null && List.Contains(InsertAfter) ? List.IndexOf(InsertAfter) + 1 : List.Count;
            List.Insert(at, c);
            if (InsertAfter != null) InsertAfter = c;
            Current = c;
            part.CommandAdded(c);
            return c;
        }

        public bool InsertionPointAfter(Command Command)
        {
            InsertAfter = Command;
            Current = Command;
            return true;
        }

        internal void Load(Command c)
        {
            List.Add(c);
        }

        public IEnumerator GetEnumerator()
        {
            return List.ToArray().GetEnumerator();
        }
    }

    public partial class Command : ICommand
    {
        static int lastUniqueId;

        /// <summary>One data field: its type, type index and text.</summary>
        internal sealed class Field
        {
            public ENUM_FIELD_TYPES Type;
            public int TypeIndex;
            public string Text;
        }

        internal readonly List<Field> Fields = new List<Field>();
        /// <summary>Named values the command's views (AlignCmnd, FeatCmd, LoadProbe...) keep; saved with it.</summary>
        internal readonly SortedDictionary<string, string> Properties = new SortedDictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        readonly PartProgram part;
        readonly int uniqueId;

        internal Command(PartProgram part, OBTYPE type)
        {
            this.part = part;
            Type = type;
            uniqueId = Interlocked.Increment(ref lastUniqueId);
        }

        public OBTYPE Type { get; private set; }
        public bool Marked { get; set; }
        /// <summary>Whether the command ran in the last execution of its part program.</summary>
        public bool Executed { get; internal set; }

        public Commands Parent
        {
            get { return part.Commands; }
        }

        /// <summary>The command type in words, e.g. "Auto Circle" for AUTO_CIRCLE.</summary>
        public string TypeDescription
        {
            get
            {
                string words = Type.ToString().Replace('_', ' ').ToLowerInvariant();
                return CultureInfo.InvariantCulture.TextInfo.ToTitleCase(words);
            }
        }

        /// <summary>The text of the ID field.</summary>
        public string ID
        {
            get { return GetText(ENUM_FIELD_TYPES.ID, 0); }
            set { PutText(value, ENUM_FIELD_TYPES.ID, 0); }
        }

        /// <summary>The feature kind, read from the command type; F_NONE for a command that is no feature.</summary>
        public ENUM_FEATURE_TYPES Feature
        {
            get
            {
                string n = Type.ToString();
                bool feature = n.StartsWith("AUTO_") || n.StartsWith("MEASURED_") || n.StartsWith("CONST_") || n.EndsWith("_FEATURE");
                if (!feature) return ENUM_FEATURE_TYPES.F_NONE;
                if (n.Contains("SLOT")) return ENUM_FEATURE_TYPES.F_SLOT;
                if (n.Contains("CYLINDER")) return ENUM_FEATURE_TYPES.F_CYLINDER;
                if (n.Contains("CONE")) return ENUM_FEATURE_TYPES.F_CONE;
                if (n.Contains("SPHERE")) return ENUM_FEATURE_TYPES.F_SPHERE;
                if (n.Contains("CIRCLE")) return ENUM_FEATURE_TYPES.F_CIRCLE;
                if (n.Contains("PLANE")) return ENUM_FEATURE_TYPES.F_PLANE;
                if (n.Contains("LINE")) return ENUM_FEATURE_TYPES.F_LINE;
                if (n.Contains("POINT")) return ENUM_FEATURE_TYPES.F_POINT;
                return ENUM_FEATURE_TYPES.F_OTHER;
            }
        }

        public DataTypes DataTypes
        {
            get { return new DataTypes(this); }
        }

        internal Field Find(ENUM_FIELD_TYPES type, int typeIndex)
        {
            foreach (Field f in Fields)
                if (f.Type == type && f.TypeIndex == typeIndex) return f;
            return null;
        }

        /// <summary>The field's text; "" when the command has no such field.</summary>
        public string GetText(ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            Field f = Find(DataType, TypeIndex);
            return f == null ? "" : f.Text;
        }

        public bool PutText(string Text, ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            Field f = Find(DataType, TypeIndex);
            if (f == null)
            {
                f = new Field { Type = DataType, TypeIndex = TypeIndex };
                Fields.Add(f);
            }
            f.Text = Text ?? "";
            part.Changed = true;
            return true;
        }

        /// <summary>Sets a toggle field to its option number Index (kept as the field's text).</summary>
        public bool SetToggleString(int Index, ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            return PutText(Index.ToString(CultureInfo.InvariantCulture), DataType, TypeIndex);
        }

        /// <summary>The option text of a toggle field (its text).</summary>
        public string GetToggleString(ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            return GetText(DataType, TypeIndex);
        }

        /// <summary>Redraws the command in the edit window; the stand-in shows none.</summary>
        public bool ReDraw()
        {
            return true;
        }

        public void GetUniqueID(ref int Id1, ref int Id2)
        {
            Id1 = Host.PartPrograms.List.IndexOf(part) + 1;
            Id2 = uniqueId;
        }

        /// <summary>Deletes the command from its part program.</summary>
        public bool Remove()
        {
            part.Commands.List.Remove(this);
            if (part.Commands.InsertAfter == this) part.Commands.InsertAfter = null;
            part.Changed = true;
            return true;
        }
    }

    /// <summary>The data types (fields) a command holds.</summary>
    [DefaultMember("Item")]
    public partial class DataTypes : IEnumerable
    {
        readonly List<DataType> list = new List<DataType>();

        internal DataTypes(Command c)
        {
            foreach (Command.Field f in c.Fields)
                if (list.Find(d => d.Value == (int)f.Type) == null) list.Add(new DataType(f.Type));
        }

        public int Count
        {
            get { return list.Count; }
        }

        public DataType Item(int Index)
        {
            return Index >= 1 && Index <= list.Count ? list[Index - 1] : null;
        }

        /// <summary>The info of one data type, or null when the command has no field of it.</summary>
        public DataType GetDataTypeInfo(ENUM_FIELD_TYPES DataType)
        {
            return list.Find(d => d.Value == (int)DataType);
        }

        public IEnumerator GetEnumerator()
        {
            return list.ToArray().GetEnumerator();
        }
    }

    public partial class DataType
    {
        internal DataType(ENUM_FIELD_TYPES type)
        {
            Value = (int)type;
            Description = type.ToString();
        }

        public int Value { get; private set; }
        public string Description { get; private set; }
    }
}

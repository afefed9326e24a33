// Stand-in for the host automation members Pcd2Excel uses: the host's folder, a part program's
// executed commands and statistics count, a command's kind (dimension, statistics, trace field), its instances, its
// fields read as values and by data type count, its qualified ("Ex") fields, its dimension, statistics and trace field
// views, and expressions solved by the host (its language strings).
//
// File format additions (all as the ".<name> <text>" lines of a command):
//   .Executed True                          the command ran in the last execution (the file keeps no other run state)
//   .StatMode PCD_STATS_ON|PCD_STATS_OFF    of a STATISTICS command
//   .Ex:<qualifier>:<FIELD>:<index> <text>  a field read under a qualifier (e.g. "SEG=1", "SIZE", "DATUMSIZE") by
//                                           GetFieldValueEx / HasFieldEx / GetDataTypeCountEx
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Text.RegularExpressions;

namespace PCDLRN
{
    public partial class Application
    {
        /// <summary>
        /// The host's program folder (where the PCDLRN library lies), without an ending separator. Named in lower case
        /// so that System.IO.Path stays reachable by its simple name inside Application; Visual Basic calls it Path.
        /// </summary>
        public string path
        {
            get { return System.IO.Path.GetDirectoryName(typeof(Application).Assembly.Location); }
        }
    }

    public partial class Commands
    {
        public Command LastCommand
        {
            get { return List.Count > 0 ? List[List.Count - 1] : null; }
        }
    }

    public partial class PartProgram
    {
        /// <summary>The commands that ran in the last execution, in their order.</summary>
        public ExecutedCommands ExecutedCommands
        {
            get { return new ExecutedCommands(Commands.List.FindAll(c => c.Executed || c.GetProperty("Executed", "") == "True")); }
        }

        /// <summary>The statistics count: how many runs the part program had.</summary>
        public int StatsCount
        {
            get { return ExecutionCount; }
        }
    }

    [DefaultMember("Item")]
    public partial class ExecutedCommands : IEnumerable
    {
        readonly List<Command> list;

        internal ExecutedCommands(List<Command> list)
        {
            this.list = list;
        }

        public int Count
        {
            get { return list.Count; }
        }

        /// <summary>By 1-based number.</summary>
        public Command Item(object Num)
        {
            int i = Convert.ToInt32(Num, CultureInfo.InvariantCulture);
            return i >= 1 && i <= list.Count ? list[i - 1] : null;
        }

        public IEnumerator GetEnumerator()
        {
            return list.ToArray().GetEnumerator();
        }
    }

    public partial class Command
    {
        static readonly HashSet<OBTYPE> dimensionTypes = new HashSet<OBTYPE>
        {
            OBTYPE.FEATURE_CONTROL_FRAME, OBTYPE.DATDEF_COMMAND, OBTYPE.SIMULTANEOUS_EVALUATION,
            OBTYPE.ASME_TOLERANCE_COMMAND, OBTYPE.ISO_TOLERANCE_COMMAND
        };

        /// <summary>Dimensions: the DIMENSION_ commands, feature control frames, tolerance and datum definition commands.</summary>
        public bool IsDimension
        {
            get { return Type.ToString().StartsWith("DIMENSION_", StringComparison.Ordinal) || dimensionTypes.Contains(Type); }
        }

        public bool IsStatistic
        {
            get { return Type == OBTYPE.STATISTICS; }
        }

        public bool IsTraceField
        {
            get { return Type == OBTYPE.TRACEFIELD; }
        }

        /// <summary>How many instances the command has (one per pass of a loop); the stand-in runs no loops: one.</summary>
        public int Count
        {
            get { return 1; }
        }

        /// <summary>The instance (from 1) of the command.</summary>
        public Command this[int Index]
        {
            get { return Index == 1 ? this : null; }
        }

        /// <summary>Which instance the command is.</summary>
        public int ItemIndex
        {
            get { return 1; }
        }

        /// <summary>How many fields of the data type the command has.</summary>
        public int GetDataTypeCount(ENUM_FIELD_TYPES DataType)
        {
            return Fields.FindAll(f => f.Type == DataType).Count;
        }

        public int get_GetDataTypeCount(ENUM_FIELD_TYPES DataType)
        {
            return GetDataTypeCount(DataType);
        }

        public bool HasField(ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            return Find(DataType, TypeIndex) != null;
        }

        /// <summary>
        /// The field's value: a number when its text is one, else the text; Nothing when the command has no such field.
        /// Named in upper case beside the nested type Field; Visual Basic calls it Field.
        /// </summary>
        public object FIELD(ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            Field f = Find(DataType, TypeIndex);
            if (f == null) return null;
            return double.TryParse(f.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out double v) ? (object)v : f.Text;
        }

        /// <summary>The option number of a toggle field (kept as its text); 0 when absent.</summary>
        public int GetToggleValue(ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            int.TryParse(GetText(DataType, TypeIndex), NumberStyles.Integer, CultureInfo.InvariantCulture, out int v);
            return v;
        }

        static string ExKey(ENUM_FIELD_TYPES DataType, int TypeIndex, string Qualifier)
        {
            return "Ex:" + Qualifier + ":" + DataType + ":" + TypeIndex.ToString(CultureInfo.InvariantCulture);
        }

        public bool HasFieldEx(ENUM_FIELD_TYPES DataType, int TypeIndex, string Qualifier)
        {
            return Properties.ContainsKey(ExKey(DataType, TypeIndex, Qualifier));
        }

        /// <summary>The text of a field under a qualifier; "" when the command has none.</summary>
        public string GetFieldValueEx(ENUM_FIELD_TYPES DataType, int TypeIndex, string Qualifier)
        {
            return GetProperty(ExKey(DataType, TypeIndex, Qualifier), "");
        }

        public string get_GetFieldValueEx(ENUM_FIELD_TYPES DataType, int TypeIndex, string Qualifier)
        {
            return GetFieldValueEx(DataType, TypeIndex, Qualifier);
        }

        /// <summary>How many fields of the data type the command has under the qualifier.</summary>
        public int GetDataTypeCountEx(ENUM_FIELD_TYPES DataType, string Qualifier)
        {
            string prefix = "Ex:" + Qualifier + ":" + DataType + ":";
            int n = 0;
            foreach (string key in Properties.Keys)
                if (key.StartsWith(prefix, StringComparison.OrdinalIgnoreCase)) n++;
            return n;
        }

        public int get_GetDataTypeCountEx(ENUM_FIELD_TYPES DataType, string Qualifier)
        {
            return GetDataTypeCountEx(DataType, Qualifier);
        }

        /// <summary>The dimension view of a dimension command, else null.</summary>
        public DimensionCmd DimensionCommand
        {
            get { return IsDimension ? new DimensionCmd(this) : null; }
        }

        /// <summary>The statistics view of a STATISTICS command, else null.</summary>
        public StatisticCmd StatisticCommand
        {
            get { return IsStatistic ? new StatisticCmd(this) : null; }
        }

        /// <summary>The trace field view of a TRACEFIELD command, else null.</summary>
        public TRACEFIELD TraceFieldCommand
        {
            get { return IsTraceField ? new TRACEFIELD(this) : null; }
        }

        /// <summary>
        /// Solves an expression of the host's language: GetSetting("LangStr(n)") gives the host's language string n,
        /// a number or a quoted text gives itself. Any other expression gives an empty value.
        /// </summary>
        public ExpressionValue SolveExpression(string Expression)
        {
            string e = (Expression ?? "").Trim();
            Match m = Regex.Match(e, "^GetSetting\\(\\s*\"LangStr\\((-?\\d+)\\)\"\\s*\\)$", RegexOptions.IgnoreCase);
            if (m.Success)
            {
                languageStrings.TryGetValue(int.Parse(m.Groups[1].Value, CultureInfo.InvariantCulture), out string s);
                return new ExpressionValue(s ?? "");
            }
            if (e.Length >= 2 && e[0] == '"' && e[e.Length - 1] == '"') return new ExpressionValue(e.Substring(1, e.Length - 2));
            if (double.TryParse(e, NumberStyles.Float, CultureInfo.InvariantCulture, out double _)) return new ExpressionValue(e);
            return new ExpressionValue("");
        }

        /// <summary>The stand-in host's (English) language strings that programs read through GetSetting.</summary>
        static readonly Dictionary<int, string> languageStrings = new Dictionary<int, string>
        {
            { 173, "Feature" }, { 4477, "Unused Zone" }, { 4478, "Datum Shift" }, { 4484, "Segment" },
            { 4485, "Shift X" }, { 4486, "Shift Y" }, { 4487, "Shift Z" },
            { 4488, "Rotation X" }, { 4489, "Rotation Y" }, { 4490, "Rotation Z" }, { -248, "Tol" }
        };
    }

    /// <summary>The value of a solved expression.</summary>
    public partial class ExpressionValue
    {
        internal ExpressionValue(string text)
        {
            StringValue = text;
        }

        public string StringValue { get; private set; }
    }

    /// <summary>A dimension command's view.</summary>
    public partial class DimensionCmd : CommandView
    {
        internal DimensionCmd(Command command) : base(command)
        {
        }

        /// <summary>The axis letter of a location dimension, from its type (DIMENSION_X_LOCATION: "X"); "" for others.</summary>
        public string AxisLetter
        {
            get
            {
                Match m = Regex.Match(Command.Type.ToString(), "^DIMENSION_(?:TRUE_)?([A-Z0-9]+)_LOCATION$");
                return m.Success ? m.Groups[1].Value : "";
            }
        }
    }

    /// <summary>A STATISTICS command's view: whether it turns statistics on or off (named value StatMode).</summary>
    public partial class StatisticCmd : CommandView
    {
        internal StatisticCmd(Command command) : base(command)
        {
        }

        public ENUM_PCD_STAT_TYPES StatMode
        {
            get { return GetEnum("StatMode", ENUM_PCD_STAT_TYPES.PCD_STATS_ON); }
            set { Set("StatMode", value); }
        }
    }

    /// <summary>A TRACEFIELD command's view: the trace name (its ID field) and value (TRACE_VALUE field).</summary>
    public partial class TRACEFIELD : CommandView
    {
        internal TRACEFIELD(Command command) : base(command)
        {
        }

        public string Name
        {
            get { return Command.ID; }
            set { Command.ID = value; }
        }

        public string Value
        {
            get { return Command.GetText(ENUM_FIELD_TYPES.TRACE_VALUE, 0); }
            set { Command.PutText(value, ENUM_FIELD_TYPES.TRACE_VALUE, 0); }
        }
    }
}

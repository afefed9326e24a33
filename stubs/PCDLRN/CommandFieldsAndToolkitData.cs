// Stand-in for the host automation members RalraNor.PcdmisAutomationHelper uses: a command's fields read and written without
// a type index (index 0), as parameterized properties (get_GetToggleValue), under a qualifier (the "Ex" calls, kept as
// the ".Ex:" values of ExecutedCommandsAndFieldValues.cs), as expressions, and its toolkit data (the values a toolkit command or strategy keeps by key); a
// command's kind (measured feature), its hits, flow control, basic scan and dimension views; toolkit commands added by
// their creation GUID; a range of commands removed; the host enums RalraNor names; the application's documents folder and
// text settings; the type of the host's ProgId (Host.GetTypeFromProgID); a command as a cursor (Next, Prev).
//
// File format additions (".<name> <text>" lines of a command):
//   .Expr:<FIELD>:<index> <expression>     an expression set on a field (SetExpression)
//   .Toolkit:<key> <type>|<text>           toolkit data: type Boolean, Int32, Double, String or PointData (x,y,z,i,j,k)
//   .Hit:<n>:<THEO|MEAS> x,y,z,i,j,k       hit n (from 1) of a feature, nominal or measured
//   .CreationGuid <guid>                   the creation GUID of a toolkit command (OBTYPE EXTERNAL_COMMAND)
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace PCDLRN
{
    public partial class Command
    {
        /// <summary>The part program the command belongs to.</summary>
        internal PartProgram Part
        {
            get { return part; }
        }

        public string GetText(ENUM_FIELD_TYPES DataType)
        {
            return GetText(DataType, 0);
        }

        public bool PutText(string Text, ENUM_FIELD_TYPES DataType)
        {
            return PutText(Text, DataType, 0);
        }

        public bool SetToggleString(int Index, ENUM_FIELD_TYPES DataType)
        {
            return SetToggleString(Index, DataType, 0);
        }

        public int GetToggleValue(ENUM_FIELD_TYPES DataType)
        {
            return GetToggleValue(DataType, 0);
        }

        /// <summary>GetToggleValue as the parameterized property it is in the host (C# callers name its getter).</summary>
        public int get_GetToggleValue(ENUM_FIELD_TYPES DataType, int TypeIndex = 0)
        {
            return GetToggleValue(DataType, TypeIndex);
        }

        /// <summary>The text of a field under a qualifier (e.g. "SEG=1", "SIZE"); "" when the command has none.</summary>
        public string GetTextEx(ENUM_FIELD_TYPES DataType, int TypeIndex, string Qualifier)
        {
            return GetFieldValueEx(DataType, TypeIndex, Qualifier);
        }

        public bool PutTextEx(string Text, ENUM_FIELD_TYPES DataType, int TypeIndex, string Qualifier)
        {
            SetProperty(ExKey(DataType, TypeIndex, Qualifier), Text);
            return true;
        }

        /// <summary>Sets a qualified toggle field to its option number Index (kept as its text).</summary>
        public bool SetToggleStringEx(int Index, ENUM_FIELD_TYPES DataType, int TypeIndex, string Qualifier)
        {
            return PutTextEx(Index.ToString(CultureInfo.InvariantCulture), DataType, TypeIndex, Qualifier);
        }

        static string ExprKey(ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            return "Expr:" + DataType + ":" + TypeIndex.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>The expression set on a field; the field's text when it holds no expression.</summary>
        public string GetExpression(ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            return GetProperty(ExprKey(DataType, TypeIndex), null) ?? GetText(DataType, TypeIndex);
        }

        /// <summary>Sets an expression on a field; the field shows the expression's text (the stand-in evaluates nothing).</summary>
        public bool SetExpression(string Expression, ENUM_FIELD_TYPES DataType, int TypeIndex)
        {
            SetProperty(ExprKey(DataType, TypeIndex), Expression);
            return PutText(Expression, DataType, TypeIndex);
        }

        /// <summary>
        /// A toolkit data value kept by key: a Boolean, Int32 (an enum is kept as its number), Double, String or PointData
        /// comes back with its type; null when the command has no value of that key.
        /// </summary>
        public dynamic GetToolkitData(string Key)
        {
            string s = GetProperty("Toolkit:" + Key, null);
            if (s == null) return null;
            int bar = s.IndexOf('|');
            string type = s.Substring(0, bar), text = s.Substring(bar + 1);
            CultureInfo inv = CultureInfo.InvariantCulture;
            switch (type)
            {
                case "Boolean": return bool.Parse(text);
                case "Int32": return int.Parse(text, inv);
                case "Double": return double.Parse(text, inv);
                case "PointData": return PointData.Parse(text);
                default: return text;
            }
        }

        /// <summary>Keeps a toolkit data value by key (see GetToolkitData).</summary>
        public bool PutToolkitData(object Value, string Key)
        {
            string text;
            if (Value is bool b) text = "Boolean|" + b;
            else if (Value is Enum || Value is int || Value is short || Value is long || Value is byte)
                text = "Int32|" + Convert.ToInt32(Value, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
            else if (Value is double || Value is float) text = "Double|" + Convert.ToDouble(Value).ToString("R", CultureInfo.InvariantCulture);
            else if (Value is PointData p) text = "PointData|" + p;
            else text = "String|" + Convert.ToString(Value, CultureInfo.InvariantCulture);
            SetProperty("Toolkit:" + Key, text);
            return true;
        }

        /// <summary>A measured feature (MEASURED_ command types).</summary>
        public bool IsMeasuredFeature
        {
            get { return Type.ToString().StartsWith("MEASURED_", StringComparison.Ordinal); }
        }

        /// <summary>The flow control view of the command.</summary>
        public FlowControlCmd FlowControlCommand
        {
            get { return new FlowControlCmd(this); }
        }

        /// <summary>The basic scan view of a BASIC_SCAN_OBJECT command, else null.</summary>
        public BasicScanCmd BasicScanCommand
        {
            get { return Type == OBTYPE.BASIC_SCAN_OBJECT ? new BasicScanCmd(this) : null; }
        }
    }

    /// <summary>
    /// The host's Command is a cursor over its part program: Next() and Prev() move the same object to the following or
    /// preceding command (false at either end), and a cursor whose command was removed moves on from where it stood. The
    /// stand-in's Command is the command itself, so a moving object hands the command it leaves to a copy standing in its
    /// place and takes over the state of the command it moves to (that command's old object is left detached); the insertion
    /// point follows. A command a cursor passes over keeps its fields, but its unique ID (GetUniqueID) is new.
    /// </summary>
    public partial class Command
    {
        /// <summary>The place (0-based) each moved cursor stood last: where a removed cursor moves on from.</summary>
        static readonly System.Runtime.CompilerServices.ConditionalWeakTable<Command, StrongBox> cursorPlace =
            new System.Runtime.CompilerServices.ConditionalWeakTable<Command, StrongBox>();

        sealed class StrongBox
        {
            public int Value;
        }

        public bool Next()
        {
            List<Command> list = part.Commands.List;
            int at = list.IndexOf(this);
            int to = at >= 0 ? at + 1 : (cursorPlace.TryGetValue(this, out StrongBox b) ? b.Value : list.Count);
            if (to >= list.Count) return false;
            MoveCursor(at, to);
            return true;
        }

        public bool Prev()
        {
            List<Command> list = part.Commands.List;
            int at = list.IndexOf(this);
            int to = at >= 0 ? at - 1 : (cursorPlace.TryGetValue(this, out StrongBox b) ? b.Value - 1 : -1);
            if (to < 0 || to >= list.Count) return false;
            MoveCursor(at, to);
            return true;
        }

        void MoveCursor(int at, int to)
        {
            Commands commands = part.Commands;
            List<Command> list = commands.List;
            if (at >= 0)
            {
                Command stay = new Command(part, Type);
                stay.TakeState(this);
                list[at] = stay;
                commands.Redirect(this, stay);
            }
            Command target = list[to];
            TakeState(target);
            list[to] = this;
            commands.Redirect(target, this);
            cursorPlace.Remove(this);
            cursorPlace.Add(this, new StrongBox { Value = to });
        }

        void TakeState(Command other)
        {
            Type = other.Type;
            Marked = other.Marked;
            Executed = other.Executed;
            List<Field> fields = new List<Field>(other.Fields);
            Fields.Clear();
            Fields.AddRange(fields);
            KeyValuePair<string, string>[] properties = new KeyValuePair<string, string>[other.Properties.Count];
            ((ICollection<KeyValuePair<string, string>>)other.Properties).CopyTo(properties, 0);
            Properties.Clear();
            foreach (KeyValuePair<string, string> p in properties) Properties.Add(p.Key, p.Value);
        }
    }

    public partial class Commands
    {
        /// <summary>
        /// Adds a toolkit command by the creation GUID of its command type (an EXTERNAL_COMMAND holding the GUID), like Add.
        /// </summary>
        public Command AddByCreationGuid(string CreationGuid, bool AutoPosition)
        {
            Guid guid = new Guid(CreationGuid);
            Command c = Add(OBTYPE.EXTERNAL_COMMAND, AutoPosition);
            c.SetProperty("CreationGuid", guid.ToString("D"));
            return c;
        }

        /// <summary>The insertion point and current command follow a command that another object now stands for.</summary>
        internal void Redirect(Command from, Command to)
        {
            if (InsertAfter == from) InsertAfter = to;
            if (Current == from) Current = to;
        }

        /// <summary>Deletes the commands from StartCommand to EndCommand (both included, in program order).</summary>
        public bool RemoveCommandRange(Command StartCommand, Command EndCommand)
        {
            int from = List.IndexOf(StartCommand), to = List.IndexOf(EndCommand);
            if (from < 0 || to < from) return false;
            foreach (Command c in List.GetRange(from, to - from + 1)) c.Remove();
            return true;
        }
    }

    /// <summary>Extension of Commands.Add under the parameter name the host's callers give (isActive).</summary>
    public static class CommandsAddNamed
    {
        public static Command Add(this Commands Commands, OBTYPE Type, bool isActive)
        {
            return Commands.Add(Type, isActive);
        }
    }

    public partial class PartProgram
    {
        /// <summary>Redraws the part in the graphics window; the stand-in draws none.</summary>
        public bool RefreshPart()
        {
            return true;
        }
    }

    /// <summary>A point with its vector (hit data, toolkit data).</summary>
    public partial class PointData
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double I { get; set; }
        public double J { get; set; }
        public double K { get; set; }

        public override string ToString()
        {
            CultureInfo inv = CultureInfo.InvariantCulture;
            return string.Join(",", Array.ConvertAll(new[] { X, Y, Z, I, J, K }, v => v.ToString("R", inv)));
        }

        internal static PointData Parse(string text)
        {
            double[] v = Array.ConvertAll(text.Split(','), s => double.Parse(s, CultureInfo.InvariantCulture));
            return new PointData { X = v[0], Y = v[1], Z = v[2], I = v[3], J = v[4], K = v[5] };
        }
    }

    public partial class FeatCmd
    {
        string HitKey(int Index, FDATA_DATASET DataSet)
        {
            return "Hit:" + Index.ToString(CultureInfo.InvariantCulture) + ":" + (DataSet == FDATA_DATASET.FDATA_MEAS ? "MEAS" : "THEO");
        }

        /// <summary>Hit Index (from 1) of the data set: its centroid and vector (all zero when the feature has no such hit).</summary>
        public PointData GetHit(int Index, FHITDATA_TYPES DataType, FDATA_DATASET DataSet, FDATA_COORDSYS CoordSystem, string AlignID, ENUM_PLANE_TYPE WorkPlane)
        {
            string s = Get(HitKey(Index, DataSet), null);
            return s == null ? new PointData() : PointData.Parse(s);
        }

        /// <summary>Sets the centroid (FHITDATA_CENTROID) or the vector (FHITDATA_VECTOR) of hit Index of the data set.</summary>
        public bool SetHit(int Index, FHITDATA_TYPES DataType, FDATA_DATASET DataSet, double X, double Y, double Z)
        {
            PointData p = GetHit(Index, DataType, DataSet, default(FDATA_COORDSYS), "", ENUM_PLANE_TYPE.PLANE_TOP);
            if (DataType == FHITDATA_TYPES.FHITDATA_VECTOR) { p.I = X; p.J = Y; p.K = Z; }
            else { p.X = X; p.Y = Y; p.Z = Z; }
            Set(HitKey(Index, DataSet), p.ToString());
            return true;
        }

        /// <summary>How many hits the feature holds (the highest hit number set).</summary>
        public int NumHits
        {
            get
            {
                int n = 0;
                foreach (string key in Command.Properties.Keys)
                {
                    string[] parts = key.Split(':');
                    if (parts.Length == 3 && parts[0] == "Hit") n = Math.Max(n, int.Parse(parts[1], CultureInfo.InvariantCulture));
                }
                return n;
            }
        }

        /// <summary>How a generic feature is shown.</summary>
        public ENUM_GENERIC_DISPLAY GenericDisplayMode
        {
            get { return GetEnum("GenericDisplayMode", ENUM_GENERIC_DISPLAY.AS_POINT); }
            set { Set("GenericDisplayMode", value); }
        }

        /// <summary>The feature view's default value: the feature's ID.</summary>
        public static implicit operator string(FeatCmd FeatureCommand)
        {
            return FeatureCommand == null ? null : FeatureCommand.Command.ID;
        }
    }

    /// <summary>The dimension interface of a dimension command.</summary>
    public partial interface Dimension
    {
    }

    /// <summary>A dimension command's values, read from its fields; the features it dimensions are its REF_ID fields 1 to 3.</summary>
    public partial class DimensionCmd : Dimension
    {
        double Number(ENUM_FIELD_TYPES field)
        {
            double.TryParse(Command.GetText(field, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out double v);
            return v;
        }

        public string ID
        {
            get { return Command.ID; }
        }

        /// <summary>From the UNIT_TYPE toggle (option 1 inch, 2 mm); the part program's units when the command has none.</summary>
        public UNITTYPE Units
        {
            get
            {
                int t = Command.GetToggleValue(ENUM_FIELD_TYPES.UNIT_TYPE, 0);
                return t == 0 ? Command.Part.Units : (UNITTYPE)(t - 1);
            }
        }

        public bool TextualAnalysis
        {
            get { return Command.GetToggleValue(ENUM_FIELD_TYPES.TEXT_ANALYSIS, 0) == 2; }
        }

        public bool GraphicalAnalysis
        {
            get { return Command.GetToggleValue(ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 0) == 2; }
        }

        public double ArrowMultiplier
        {
            get { return Number(ENUM_FIELD_TYPES.ARROW_MULTIPLIER); }
        }

        /// <summary>From the OUTPUT_TYPE toggle (options 1 statistics, 2 report, 3 both, 4 none); both when the command has none.</summary>
        public ENUM_DIM_OUTPUTTYPE OutputMode
        {
            get
            {
                int t = Command.GetToggleValue(ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
                return t == 0 ? ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH : (ENUM_DIM_OUTPUTTYPE)(t - 1);
            }
        }

        public double Plus { get { return Number(ENUM_FIELD_TYPES.F_PLUS_TOL); } }
        public double Minus { get { return Number(ENUM_FIELD_TYPES.F_MINUS_TOL); } }
        public double NOMINAL { get { return Number(ENUM_FIELD_TYPES.NOMINAL); } }
        public double Measured { get { return Number(ENUM_FIELD_TYPES.DIM_MEASURED); } }
        public double Max { get { return Number(ENUM_FIELD_TYPES.DIM_MAX); } }
        public double Min { get { return Number(ENUM_FIELD_TYPES.DIM_MIN); } }
        public double Deviation { get { return Number(ENUM_FIELD_TYPES.DIM_DEVIATION); } }
        public double OutTol { get { return Number(ENUM_FIELD_TYPES.DIM_OUTTOL); } }

        public string Feat1
        {
            get { return Command.GetText(ENUM_FIELD_TYPES.REF_ID, 1); }
            set { Command.PutText(value, ENUM_FIELD_TYPES.REF_ID, 1); }
        }

        public string Feat2
        {
            get { return Command.GetText(ENUM_FIELD_TYPES.REF_ID, 2); }
            set { Command.PutText(value, ENUM_FIELD_TYPES.REF_ID, 2); }
        }

        public string Feat3
        {
            get { return Command.GetText(ENUM_FIELD_TYPES.REF_ID, 3); }
            set { Command.PutText(value, ENUM_FIELD_TYPES.REF_ID, 3); }
        }
    }

    /// <summary>A flow control command's view (subroutines and their calls).</summary>
    public partial class FlowControlCmd : CommandView
    {
        internal FlowControlCmd(Command command) : base(command)
        {
        }

        /// <summary>How many arguments the command has: its SRC_EXPR fields.</summary>
        public int NumArguments
        {
            get { return Command.GetDataTypeCount(ENUM_FIELD_TYPES.SRC_EXPR); }
        }
    }

    /// <summary>The basic scan interface of a BASIC_SCAN_OBJECT command.</summary>
    public partial interface IBasicScan
    {
        BSCANOPMODE_ENUM OperationMode { get; set; }
    }

    /// <summary>A BASIC_SCAN_OBJECT command's view: its operation mode (named value OperationMode).</summary>
    public partial class BasicScanCmd : CommandView, IBasicScan
    {
        internal BasicScanCmd(Command command) : base(command)
        {
        }

        public BSCANOPMODE_ENUM OperationMode
        {
            get { return GetEnum("OperationMode", BSCANOPMODE_ENUM.BSCANOPMODE_NORMALEXECUTION); }
            set { Set("OperationMode", value); }
        }
    }

    public static partial class Host
    {
        /// <summary>
        /// What Type.GetTypeFromProgID gives for a ProgId of the host (Mono has no COM activation): the stand-in's
        /// Application for "PCDLRN.Application", its class of the name for another PCDLRN ProgId, else the framework's answer.
        /// </summary>
        public static Type GetTypeFromProgID(string progID)
        {
            if (string.Equals(progID, ProgId, StringComparison.OrdinalIgnoreCase)) return typeof(Application);
            // Another of the host's creatable objects (e.g. "PCDLRN.PointData"): the stand-in's class of that name.
            Type own = progID.StartsWith("PCDLRN.", StringComparison.OrdinalIgnoreCase) ? typeof(Application).Assembly.GetType(progID, false, true) : null;
            return own ?? Type.GetTypeFromProgID(progID);
        }
    }

    public partial class Application
    {
        /// <summary>The host's documents folder ($PUBLIC/Documents/Garrolor/PC-DMIS, with the version folder when asked), made when missing.</summary>
        public string GetSystemDocuments(bool WithVersion)
        {
            string folder = System.IO.Path.Combine(Environment.GetEnvironmentVariable("PUBLIC") ?? "/tmp/public", "Documents", "Garrolor", "PC-DMIS");
            if (WithVersion) folder = System.IO.Path.Combine(folder, "2024.2");
            Directory.CreateDirectory(folder);
            return folder;
        }

        /// <summary>A text from the host's settings: one written through the automation (Registry), else the default.</summary>
        public string GetRegistryString(string Section, string Entry, string Default)
        {
            object v;
            return registry.TryGetValue(Section + "\\" + Entry, out v) ? Convert.ToString(v, CultureInfo.InvariantCulture) : Default;
        }
    }

    // Host enums 032 names (toggle option numbers: 1 is the first option).
    public enum ENUM_PCD_ON_OFF
    {
        DMIS_OFF = 0,
        DMIS_ON = 1,
    }

    public enum ENUM_ARM_TYPES
    {
        ARM1 = 1,
        ARM2 = 2,
    }

    public enum ENUM_GENERIC_DISPLAY
    {
        AS_POINT = 1,
        AS_CIRCLE = 2,
    }

    public enum INDEX_TOGGLE_INDICES
    {
        INDEX_TOGGLE_INDICES_RADIO_ORIENTPART = 1,
    }

    public enum MODE_TYPE
    {
        MANUAL = 1,
        DCC = 2,
    }

    public enum SHOW_PLUGIN_UI
    {
        NO = 1,
        MESSAGEBOX = 2,
    }

    public enum Use_THEO
    {
        N = 1,
        Y = 2,
    }

    public enum UserDefinedTheosType
    {
        NOT_USER_DEFINED = 1,
        USER_DEFINED = 2,
    }
}

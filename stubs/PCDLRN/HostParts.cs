// Stand-in for more of the measuring host's automation surface: application paths and version, the part
// program's DMIS output, its machine (PCDLRN.Machine), readout window (ReadoutWindow), the host's variable
// arrays (VariableArray) and the current command.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace PCDLRN
{
    public partial class Application
    {
        /// <summary>The folder where the host opens and saves files by default (ends with a separator):
        /// PCDLRN_DEFAULTPATH, else the working folder.</summary>
        public string DefaultFilePath
        {
            get { return WithSeparator(Environment.GetEnvironmentVariable("PCDLRN_DEFAULTPATH") ?? Directory.GetCurrentDirectory()); }
        }

        /// <summary>The host's folder of the user's settings: PCDLRN_USERDIR, else ~/.pcdlrn-standin (made when missing).</summary>
        public string CurrentUserDirectory
        {
            get
            {
                string d = Environment.GetEnvironmentVariable("PCDLRN_USERDIR") ??
                    Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".pcdlrn-standin");
                Directory.CreateDirectory(d);
                return d;
            }
        }

        public int MajorVersion
        {
            get { return 1; }
        }

        public int MinorVersion
        {
            get { return 0; }
        }

        public string VersionString
        {
            get { return "PCDLRN stand-in " + MajorVersion + "." + MinorVersion; }
        }

        static string WithSeparator(string d)
        {
            return d.EndsWith(Path.DirectorySeparatorChar.ToString()) ? d : d + Path.DirectorySeparatorChar;
        }
    }

    public partial class Commands
    {
        internal Command Current;

        /// <summary>The command last added or marked as insertion point, else the last command.</summary>
        public Command CurrentCommand
        {
            get
            {
                if (Current != null && List.Contains(Current)) return Current;
                return List.Count > 0 ? List[List.Count - 1] : null;
            }
        }
    }

    public partial class PartProgram
    {
        Machine machine;
        ReadoutWindow readout;

        public Machine ActiveMachine
        {
            get { return machine ?? (machine = new Machine(this)); }
        }

        /// <summary>The probe of the last GET_PROBE_DATA command, "" when there is none.</summary>
        public string CurrentProbeName
        {
            get
            {
                string name = "";
                foreach (Command c in Commands.List)
                    if (c.Type == OBTYPE.GET_PROBE_DATA) name = c.LoadProbeCommand.FileName;
                return name;
            }
        }

        public bool ReadoutEnabled { get; set; }

        public ExecutionWindow GetExecutionWindow(int Index)
        {
            return ExecutionWindow;
        }

        public ReadoutWindow GetReadoutWindow()
        {
            return readout ?? (readout = new ReadoutWindow());
        }

        /// <summary>
        /// Writes the features of the part program as a DMIS output file: one FEAT line of nominals (THEO_
        /// fields) per feature. With OnlyLastInstance set, a feature whose ID comes again is written once,
        /// as its last instance. UseExecuteOrder: the stand-in executes in program order, so both orders agree.
        /// </summary>
        public bool DmisOut2(int UseExecuteOrder, string FileName, int OnlyLastInstance)
        {
            List<Command> features = new List<Command>();
            foreach (Command c in Commands.List)
            {
                if (!c.IsFeature()) continue;
                if (OnlyLastInstance != 0) features.RemoveAll(f => string.Equals(f.ID, c.ID, StringComparison.OrdinalIgnoreCase));
                features.Add(c);
            }
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("DMISMN/'" + PartName + "',05.0");
            sb.AppendLine("UNITS/" + (Units == UNITTYPE.INCH || Units == UNITTYPE.UNIT_INCH ? "INCH" : "MM") + ",ANGDEG");
            foreach (Command c in features)
            {
                string kind = c.Feature.ToString().Substring(2);
                string n(ENUM_FIELD_TYPES t) => c.GetNumber(t).ToString("0.0####", CultureInfo.InvariantCulture);
                sb.AppendLine("F(" + c.ID + ")=FEAT/" + kind + ",CART," + n(ENUM_FIELD_TYPES.THEO_X) + "," + n(ENUM_FIELD_TYPES.THEO_Y) + "," + n(ENUM_FIELD_TYPES.THEO_Z) +
                    "," + n(ENUM_FIELD_TYPES.THEO_I) + "," + n(ENUM_FIELD_TYPES.THEO_J) + "," + n(ENUM_FIELD_TYPES.THEO_K) +
                    (c.Feature == ENUM_FEATURE_TYPES.F_CIRCLE ? "," + n(ENUM_FIELD_TYPES.THEO_DIAM) : ""));
            }
            sb.AppendLine("ENDFIL");
            File.WriteAllText(FileName, sb.ToString());
            return true;
        }
    }

    /// <summary>The host's array of values passed to and from machine commands, 1-based.</summary>
    public partial class VariableArray
    {
        object[] values = new object[0];

        public bool SetSize(int Size)
        {
            Array.Resize(ref values, Size);
            return true;
        }

        public int GetSize()
        {
            return values.Length;
        }

        public bool SetValue(int Index, object Value)
        {
            if (Index > values.Length) SetSize(Index);
            values[Index - 1] = Value;
            return true;
        }

        public object GetValue(int Index)
        {
            return Index >= 1 && Index <= values.Length ? values[Index - 1] : null;
        }
    }

    /// <summary>The machine a part program runs on. The stand-in has no device: it keeps the hits taken.</summary>
    public partial class Machine
    {
        readonly PartProgram part;

        internal Machine(PartProgram part)
        {
            this.part = part;
        }

        /// <summary>Hits taken and not yet used (DeletePoint drops the last).</summary>
        public int HitCount { get; internal set; }

        /// <summary>How often Done was pressed.</summary>
        public int DonePressed { get; private set; }

        public VariableArray GetArray()
        {
            return new VariableArray();
        }

        public bool DeletePoint()
        {
            if (HitCount > 0) HitCount--;
            return true;
        }

        public bool PressDone()
        {
            DonePressed++;
            return true;
        }

        /// <summary>Runs a machine command by its code; the stand-in's device knows none and answers with an empty output.</summary>
        public bool ExecuteCustomCommand(string Code, VariableArray Names, VariableArray Output, VariableArray Vector, VariableArray Numbers)
        {
            Output.SetSize(0);
            return false;
        }
    }

    public partial class ReadoutWindow
    {
        public bool Visible { get; set; }
        public int HitCount { get; internal set; }
    }

    public partial class ExecutionWindow
    {
        /// <summary>Stops the running execution (as CancelExecution).</summary>
        public bool Stop()
        {
            return CancelExecution();
        }
    }

    public partial class PCDMessageBox
    {
        public string Caption
        {
            get { return Title; }
        }

        public bool IsClosed
        {
            get { return Pressed != 0; }
        }
    }
}

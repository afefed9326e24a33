// Stand-in for the host automation members PcDmisDispatcher uses: the command interfaces its
// code casts to (ICommand, ICommands), the scan method of a scan command (ScanCommand.Method, BSCANMETH_ENUM), the mode
// of a mode command (ModalCommand.ManDCCMode), a basic scan's hit data copied to its path, option states
// (STATUS_VALUES), the current alignment and command of a part program's commands, the edit window's command and
// summary modes, a part program's GUID, GD&T standard, CAD import and quit, and the application's registry writes,
// warnings, status bar, path, readiness, probe files and quit.
//
// File format additions (".<name> <text>" lines of a command): .ScanMethod <number>, .ManDCCMode <number>,
// .HitDataCopiedToPath True.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace PCDLRN
{
    /// <summary>The method of a scan command (ScanCommand.Method); the host's values are its own codes (100500...).</summary>
    public enum BSCANMETH_ENUM
    {
    }

    /// <summary>The state of an on/off option of a command.</summary>
    public enum STATUS_VALUES
    {
        CC_STATUS_DISABLED = 0,
        CC_STATUS_ENABLED = 1,
    }

    public partial interface ICommand
    {
        string GetText(ENUM_FIELD_TYPES DataType, int TypeIndex);
        int get_GetToggleValue(ENUM_FIELD_TYPES DataType, int TypeIndex = 0);
    }

    public partial interface ICommands
    {
        Command Add(OBTYPE Type, bool AutoPosition);
    }

    public partial class Commands : ICommands
    {
        /// <summary>Add with its AutoPosition left out (the host's default: true).</summary>
        public Command Add(OBTYPE Type)
        {
            return Add(Type, true);
        }

        /// <summary>The last alignment command before the insertion point (the end when none is set), else null.</summary>
        public Command CurrentAlignment
        {
            get
            {
                int end = InsertAfter != null && List.Contains(InsertAfter) ? List.IndexOf(InsertAfter) : List.Count - 1;
                for (int i = end; i >= 0; i--)
                    if (List[i].IsAlignment()) return List[i];
                return null;
            }
        }

        /// <summary>Makes the command the current one: new commands go after it.</summary>
        public bool SetCurrentCommand(Command Command)
        {
            return InsertionPointAfter(Command);
        }
    }

    public partial class Command
    {
        /// <summary>SetExpression on the field's first value.</summary>
        public bool SetExpression(string Expression, ENUM_FIELD_TYPES DataType)
        {
            return SetExpression(Expression, DataType, 0);
        }

        public ScanCmd ScanCommand
        {
            get { return new ScanCmd(this); }
        }

        public ModalCmd ModalCommand
        {
            get { return new ModalCmd(this); }
        }
    }

    /// <summary>The scan view of a command: its method.</summary>
    public partial class ScanCmd : CommandView
    {
        internal ScanCmd(Command command) : base(command)
        {
        }

        public BSCANMETH_ENUM Method
        {
            get { return (BSCANMETH_ENUM)int.Parse(Command.GetProperty("ScanMethod", "0"), CultureInfo.InvariantCulture); }
            set { Command.SetProperty("ScanMethod", ((int)value).ToString(CultureInfo.InvariantCulture)); }
        }
    }

    public partial class ModalCmd : CommandView
    {
        internal ModalCmd(Command command) : base(command)
        {
        }

        /// <summary>Manual or DCC mode of a mode command.</summary>
        public DCCMODE ManDCCMode
        {
            get { return (DCCMODE)int.Parse(Command.GetProperty("ManDCCMode", "0"), CultureInfo.InvariantCulture); }
            set { Command.SetProperty("ManDCCMode", ((int)value).ToString(CultureInfo.InvariantCulture)); }
        }
    }

    public partial class BasicScanCmd
    {
        /// <summary>Copies the scan's hit data to its path (marked on the command; the stand-in draws no path).</summary>
        public bool CopyHitDataToPath()
        {
            Command.SetProperty("HitDataCopiedToPath", "True");
            return true;
        }
    }

    public partial class EditWindow
    {
        /// <summary>Whether the edit window shows commands (true) or the summary (false).</summary>
        public bool InCommandMode { get; private set; } = true;

        public void CommandMode()
        {
            InCommandMode = true;
        }

        public void SummaryMode()
        {
            InCommandMode = false;
        }
    }

    public partial class PartProgram
    {
        public string PartGuid { get; set; } = "";
        public GDTTYPE GDTStandard { get; set; } = GDTTYPE.GDTASME1994;

        /// <summary>CAD files imported into the part program (the stand-in keeps their names and draws nothing).</summary>
        public List<string> ImportedFiles { get; } = new List<string>();

        public bool Import(string FileName)
        {
            if (!File.Exists(FileName)) return false;
            ImportedFiles.Add(FileName);
            return true;
        }

        /// <summary>Closes the part program without asking (as Close).</summary>
        public bool Quit()
        {
            return Close();
        }
    }

    /// <summary>The host's warning dialogs settings: the answer each warning gives without showing.</summary>
    public partial class WarningSettings
    {
        readonly Dictionary<int, uint> answers = new Dictionary<int, uint>();

        public uint GetWarningReturnVal(int WarningId, uint Default)
        {
            uint v;
            return answers.TryGetValue(WarningId, out v) ? v : Default;
        }

        public bool SetWarning(int WarningId, int Show, int Mode, uint ReturnVal)
        {
            if (Show == 0) answers.Remove(WarningId);
            else answers[WarningId] = ReturnVal;
            return true;
        }
    }

    public partial class Application
    {
        static readonly Dictionary<string, object> registry = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        readonly WarningSettings settings = new WarningSettings();

        public WarningSettings ApplicationSettings
        {
            get { return settings; }
        }

        /// <summary>The text of the host's status bar.</summary>
        public string StatusBar { get; set; } = "";

        /// <summary>Set before Quit: the host ends when the automation lets go of it.</summary>
        public bool UserExit { get; set; }

        /// <summary>The stand-in host is ready at once.</summary>
        public bool WaitUntilReady(int Seconds)
        {
            return true;
        }

        /// <summary>Whether a probe file of that name exists in the current user folder (name with or without .prb).</summary>
        public bool DoesProbeExist(string ProbeFileName)
        {
            string name = ProbeFileName.EndsWith(".prb", StringComparison.OrdinalIgnoreCase) ? ProbeFileName : ProbeFileName + ".prb";
            return File.Exists(System.IO.Path.Combine(CurrentUserDirectory, name));
        }

        /// <summary>Closes every part program; the stand-in host stays in its process.</summary>
        public bool Quit()
        {
            return PartPrograms.CloseAll();
        }

        /// <summary>The registry values written through the automation (section\entry), kept for the host's life.</summary>
        public static IDictionary<string, object> Registry
        {
            get { return registry; }
        }

        public bool WriteRegistryBool(string Section, string Entry, bool Value, bool AllUsers)
        {
            registry[Section + "\\" + Entry] = Value;
            return true;
        }

        public bool WriteRegistryInt(string Section, string Entry, int Value, bool AllUsers)
        {
            registry[Section + "\\" + Entry] = Value;
            return true;
        }

        public bool WriteRegistryString(string Section, string Entry, string Value, bool AllUsers)
        {
            registry[Section + "\\" + Entry] = Value;
            return true;
        }
    }
}

/// <summary>
/// The application's Path: an extension property (in the global namespace, so that callers naming PCDLRN.Application
/// in full find it), as a member named Path in the class would hide System.IO.Path from the other files of the class.
/// </summary>
public static class ApplicationPath
{
    extension(PCDLRN.Application application)
    {
        /// <summary>The folder of the host's program files: here, the folder of the stand-in's assembly.</summary>
        public string Path
        {
            get { return System.IO.Path.GetDirectoryName(typeof(PCDLRN.Application).Assembly.Location) + System.IO.Path.DirectorySeparatorChar; }
        }
    }
}

// Stand-in for the measuring host's part programs (PCDLRN.PartPrograms, PCDLRN.PartProgram): in memory,
// loaded from and saved to the stand-in's own plain text file (PartProgramFile.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace PCDLRN
{
    /// <summary>Marker of the part program interface that event handlers take.</summary>
    public partial interface IPartProgram
    {
    }

    [DefaultMember("Item")]
    public partial class PartPrograms : IEnumerable
    {
        internal readonly List<PartProgram> List = new List<PartProgram>();
        internal PartProgram Active;

        public int Count
        {
            get { return List.Count; }
        }

        /// <summary>By 1-based number or by name (with or without path and extension).</summary>
        public PartProgram Item(object NameOrNum)
        {
            if (NameOrNum is string s)
            {
                foreach (PartProgram p in List)
                    if (string.Equals(p.Name, s, StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(p.FullName, s, StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(System.IO.Path.GetFileNameWithoutExtension(p.Name), s, StringComparison.OrdinalIgnoreCase))
                        return p;
                return null;
            }
            int i = Convert.ToInt32(NameOrNum);
            return i >= 1 && i <= List.Count ? List[i - 1] : null;
        }

        /// <summary>Opens a part program file of the stand-in; it becomes the active part program.</summary>
        public PartProgram Open(string FileName, string MachineName)
        {
            string full = System.IO.Path.GetFullPath(FileName);
            foreach (PartProgram open in List)
                if (string.Equals(open.FullName, full, StringComparison.OrdinalIgnoreCase))
                {
                    Active = open;
                    return open;
                }
            PartProgram p = PartProgramFile.Load(full);
            p.MachineName = MachineName;
            AddOpen(p);
            return p;
        }

        /// <summary>Makes a new, empty part program; FileName may hold a path.</summary>
        public PartProgram Add(string FileName, UNITTYPE Units, string MachineName, string ProbeName)
        {
            PartProgram p = new PartProgram();
            p.SetFile(System.IO.Path.GetFullPath(System.IO.Path.HasExtension(FileName) ? FileName : FileName + PartProgramFile.Extension));
            p.PartName = System.IO.Path.GetFileNameWithoutExtension(FileName);
            p.Units = Units;
            p.MachineName = MachineName;
            if (!string.IsNullOrEmpty(ProbeName)) p.Probes.Add(ProbeName);
            p.Changed = true;
            AddOpen(p);
            return p;
        }

        public bool CloseAll()
        {
            foreach (PartProgram p in List.ToArray()) p.Close();
            return true;
        }

        void AddOpen(PartProgram p)
        {
            List.Add(p);
            Active = p;
            Host.Events.RaiseOpen(p);
        }

        internal void Remove(PartProgram p)
        {
            List.Remove(p);
            if (Active == p) Active = List.Count > 0 ? List[List.Count - 1] : null;
            Host.Events.RaiseClose(p);
        }

        public IEnumerator GetEnumerator()
        {
            return List.ToArray().GetEnumerator();
        }
    }

    public delegate void IPartProgramEvents_OnStartExecutionEventHandler();
    public delegate void IPartProgramEvents_OnEndExecutionEventHandler(int TerminationType);
    public delegate void IPartProgramEvents_ExecutionDialogEventHandler(ExecutionWindow ExecutionWindow);
    public delegate void IPartProgramEvents_OnAddObjectEventHandler(Command Command);

    public partial class PartProgram : IPartProgram
    {
        /// <summary>TerminationType of OnEndExecution: the run came to its end, or was cancelled.</summary>
        public const int TerminationNormal = 0;
        public const int TerminationCancelled = 2;

        public PartProgram()
        {
            Commands = new Commands(this);
            Probes = new Probes(this);
            Tools = new Tools(this);
            ExecutionWindow = new ExecutionWindow(this);
            EditWindow = new EditWindow(this);
            Units = UNITTYPE.MM;
        }

        public event IPartProgramEvents_OnStartExecutionEventHandler OnStartExecution;
        public event IPartProgramEvents_OnEndExecutionEventHandler OnEndExecution;
        public event IPartProgramEvents_ExecutionDialogEventHandler OnOpenExecutionDialog;
        public event IPartProgramEvents_ExecutionDialogEventHandler OnCloseExecutionDialog;
        public event IPartProgramEvents_OnAddObjectEventHandler OnAddObject;

        /// <summary>File name with extension.</summary>
        public string Name { get; private set; }
        /// <summary>File name with its path.</summary>
        public string FullName { get; private set; }
        /// <summary>Folder of the file, ending with a separator.</summary>
        public string Path { get; private set; }
        public string PartName { get; set; }
        public string MachineName { get; set; }
        public UNITTYPE Units { get; set; }
        public Commands Commands { get; private set; }
        public Probes Probes { get; private set; }
        public Tools Tools { get; private set; }
        public ExecutionWindow ExecutionWindow { get; private set; }
        public EditWindow EditWindow { get; private set; }
        public bool ExecutionWasCancelled { get; private set; }
        /// <summary>How many runs this part program had (kept in its file).</summary>
        public int ExecutionCount { get; internal set; }

        internal bool Changed;
        internal bool CancelRequested;

        internal void SetFile(string full)
        {
            FullName = full;
            Name = System.IO.Path.GetFileName(full);
            string dir = System.IO.Path.GetDirectoryName(full);
            Path = string.IsNullOrEmpty(dir) ? "" : dir + System.IO.Path.DirectorySeparatorChar;
        }

        /// <summary>
        /// Runs the part program: OnStartExecution, the execution dialog, each command in turn, then
        /// OnEndExecution with TerminationCancelled when the run was cancelled (ExecutionWindow.CancelExecution
        /// from a handler), else TerminationNormal.
        /// </summary>
        public bool Execute()
        {
            ExecutionWasCancelled = false;
            CancelRequested = false;
            OnStartExecution?.Invoke();
            Host.Events.RaiseStartExecution(this);
            ExecutionWindow.Visible = true;
            OnOpenExecutionDialog?.Invoke(ExecutionWindow);
            foreach (Command c in Commands.List.ToArray())
            {
                if (CancelRequested) break;
                ExecutionWindow.Current = c;
                // Each command is only marked as executed here, and its own Execute is not called.
                // So nothing is measured and no comment or uncalibrated-tip message box opens
                // during the run, unlike the host, whose run executes the commands one by one.
                c.Executed = true;
            }
            ExecutionWindow.Current = null;
            ExecutionCount++;
            Changed = true;
            ExecutionWasCancelled = CancelRequested;
            ExecutionWindow.Visible = false;
            OnCloseExecutionDialog?.Invoke(ExecutionWindow);
            int termination = ExecutionWasCancelled ? TerminationCancelled : TerminationNormal;
            OnEndExecution?.Invoke(termination);
            Host.Events.RaiseEndExecution(this, termination);
            return !ExecutionWasCancelled;
        }

        /// <summary>The host's message box over this part program; gives the button pressed.</summary>
        public ENUM_PCDMSG_RETVALS MessageBox(string Message, string Title, ENUM_PCDMSG_TYPES Type)
        {
            MessageBoxButtons buttons = MessageBoxButtons.OK;
            if (Type == ENUM_PCDMSG_TYPES.MSGTYP_YESNO) buttons = MessageBoxButtons.YesNo;
            else if (Type == ENUM_PCDMSG_TYPES.MSGTYP_OKCANCEL) buttons = MessageBoxButtons.OKCancel;
            else if (Type == ENUM_PCDMSG_TYPES.MSGTYP_YESNOCANCEL) buttons = MessageBoxButtons.YesNoCancel;
            switch (System.Windows.Forms.MessageBox.Show(Message, Title, buttons))
            {
                case DialogResult.Yes: return ENUM_PCDMSG_RETVALS.PCDMSG_YES;
                case DialogResult.No: return ENUM_PCDMSG_RETVALS.PCDMSG_NO;
                case DialogResult.Cancel: return ENUM_PCDMSG_RETVALS.PCDMSG_CANCEL;
                default: return ENUM_PCDMSG_RETVALS.PCDMSG_OK;
            }
        }

        public bool Save()
        {
            PartProgramFile.Save(this, FullName);
            Changed = false;
            Host.Events.RaiseSave(this);
            return true;
        }

        public bool SaveAs(string FileName)
        {
            SetFile(System.IO.Path.GetFullPath(FileName));
            return Save();
        }

        /// <summary>Closes without saving.</summary>
        public bool Close()
        {
            Host.PartPrograms.Remove(this);
            return true;
        }

        public bool Activate()
        {
            Host.PartPrograms.Active = this;
            return true;
        }

        internal void CommandAdded(Command c)
        {
            Changed = true;
            OnAddObject?.Invoke(c);
            Host.Events.RaiseAddObject(this, c);
        }
    }
}

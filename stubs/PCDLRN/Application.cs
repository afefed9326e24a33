// Stand-in for the measuring host's automation object PCDLRN.Application (ProgId "PCDLRN.Application") and
// its application events. Every Application object is a view of the one running host (Host).
using System;
using System.Runtime.InteropServices;

namespace PCDLRN
{
    [ComVisible(true)]
    [ProgId("PCDLRN.Application")]
    public partial class Application
    {
        public Application()
        {
            Host.EnsureStarted();
        }

        public bool Visible
        {
            get { return Host.Visible; }
            set { Host.Visible = value; }
        }

        public PartPrograms PartPrograms
        {
            get { return Host.PartPrograms; }
        }

        public PartProgram ActivePartProgram
        {
            get { return Host.PartPrograms.Active; }
        }

        public ApplicationObjectEvents ApplicationEvents
        {
            get { return Host.Events; }
        }

        /// <summary>Brings the host's window to the front; the stand-in has none.</summary>
        public bool SetActive()
        {
            return true;
        }
    }

    /// <summary>The coclass name under which C# callers create the application.</summary>
    public partial class ApplicationClass : Application
    {
    }

    public delegate void ApplicationObjectEvents_OnAddObjectEventHandler(PartProgram PartProg, Command Command);
    public delegate void ApplicationObjectEvents_PartProgramEventHandler(PartProgram PartProg);
    public delegate void ApplicationObjectEvents_OnEndExecutionEventHandler(PartProgram PartProg, int TerminationType);

    /// <summary>The host's application-wide events.</summary>
    public partial class ApplicationObjectEvents
    {
        public event ApplicationObjectEvents_OnAddObjectEventHandler OnAddObject;
        public event ApplicationObjectEvents_PartProgramEventHandler OnStartExecution;
        public event ApplicationObjectEvents_OnEndExecutionEventHandler OnEndExecution;
        public event ApplicationObjectEvents_PartProgramEventHandler ApplicationOpenPartProgram;
        public event ApplicationObjectEvents_PartProgramEventHandler ApplicationClosePartProgram;
        public event ApplicationObjectEvents_PartProgramEventHandler OnSavePartProgram;

        internal void RaiseAddObject(PartProgram p, Command c) { OnAddObject?.Invoke(p, c); }
        internal void RaiseStartExecution(PartProgram p) { OnStartExecution?.Invoke(p); }
        internal void RaiseEndExecution(PartProgram p, int t) { OnEndExecution?.Invoke(p, t); }
        internal void RaiseOpen(PartProgram p) { ApplicationOpenPartProgram?.Invoke(p); }
        internal void RaiseClose(PartProgram p) { ApplicationClosePartProgram?.Invoke(p); }
        internal void RaiseSave(PartProgram p) { OnSavePartProgram?.Invoke(p); }
    }
}

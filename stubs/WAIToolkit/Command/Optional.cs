// Stand-in for the toolkit SDK's opt-in command interfaces and dialog bases:
// CytaVik.Toolkit.Command.Optional (IExecute, IDialog, IWPFDialog, ICommandBranches,
// IDimInfoNotSupported, ToolkitForm for Windows Forms, WPFToolkitForm for WPF).
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Help;

namespace CytaVik.Toolkit.Command.Optional
{
    /// <summary>A command that does something when the part program runs.</summary>
    public partial interface IExecute
    {
        void DoBeforeExecute();
        void DoExecute(IExecutionManager i_Mgr);
        void DoAfterExecute();
    }

    /// <summary>A command edited in a Windows Forms dialog.</summary>
    public partial interface IDialog
    {
        ToolkitForm Dialog { get; }
    }

    /// <summary>A command edited in a WPF dialog.</summary>
    public partial interface IWPFDialog
    {
        WPFToolkitForm Dialog { get; }
    }

    /// <summary>A command after which the run may branch.</summary>
    public partial interface ICommandBranches
    {
        bool CommandBranches { get; }
    }

    /// <summary>A command that has no dimension information.</summary>
    public partial interface IDimInfoNotSupported
    {
    }

    /// <summary>
    /// Windows Forms dialog of a command. The host shows it and reads FormAccepted when it is
    /// hidden again.
    /// </summary>
    public partial class ToolkitForm : System.Windows.Forms.Form
    {
        public bool FormAccepted { get; set; }

        public IHelpManager HelpManager { get; set; }
    }

    /// <summary>
    /// WPF dialog of a command. The host shows it and reads FormAccepted when it is hidden again.
    /// </summary>
    public partial class WPFToolkitForm : System.Windows.Window
    {
        public bool FormAccepted { get; set; }

        public IHelpManager HelpManager { get; set; }
    }
}

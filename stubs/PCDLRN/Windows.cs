// Stand-in for the measuring host's windows reached through automation (PCDLRN.ExecutionWindow,
// EditWindow, PCDMessageBox): the stand-in has no screen of its own, it keeps their state.
using System;

namespace PCDLRN
{
    public partial class ExecutionWindow
    {
        readonly PartProgram part;

        internal ExecutionWindow(PartProgram part)
        {
            this.part = part;
        }

        public bool Visible { get; set; }
        /// <summary>The command being executed, null between runs.</summary>
        public Command Current { get; internal set; }

        /// <summary>Cancels the running execution after the current command.</summary>
        public bool CancelExecution()
        {
            part.CancelRequested = true;
            return true;
        }
    }

    public partial class EditWindow
    {
        readonly PartProgram part;

        internal EditWindow(PartProgram part)
        {
            this.part = part;
        }

        public bool Visible { get; set; }

        public PartProgram Parent
        {
            get { return part; }
        }
    }

    /// <summary>A message box the host shows during execution; a program may press one of its buttons.</summary>
    public partial class PCDMessageBox
    {
        public string Message { get; set; }
        public string Title { get; set; }
        internal ENUM_BUTTON_TYPE[] Buttons = new ENUM_BUTTON_TYPE[0];
        /// <summary>The button pressed, 0 while none is.</summary>
        public ENUM_BUTTON_TYPE Pressed { get; private set; }

        public bool HasButton(ENUM_BUTTON_TYPE Button)
        {
            return Array.IndexOf(Buttons, Button) >= 0;
        }

        public bool PressButton(ENUM_BUTTON_TYPE Button)
        {
            if (!HasButton(Button)) return false;
            Pressed = Button;
            return true;
        }
    }
}

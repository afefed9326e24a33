// Stand-in for the measuring host's test automation library PCDLRNAutoTest: TestAutomation (CLSID BDAEE227-...) and its
// edit window driver CEditWinTestWrapper, which selects a block of commands and presses the edit window's Delete.
using System;
using System.Runtime.InteropServices;
using PCDLRN;

namespace PCDLRNAutoTest
{
    [ComVisible(true)]
    [Guid("BDAEE227-1D0C-4240-8A0E-F53E195B71B8")]
    public partial class TestAutomation
    {
        public CEditWinTestWrapper GetEditWinTestWrapper()
        {
            return new CEditWinTestWrapper();
        }
    }

    /// <summary>Drives the edit window: a selected block of commands, deleted by OnDel.</summary>
    public partial class CEditWinTestWrapper
    {
        Command first, last;

        /// <summary>Selects the commands from StartCommand to EndCommand.</summary>
        public void onSelectBlock(Command StartCommand, Command EndCommand)
        {
            first = StartCommand;
            last = EndCommand;
        }

        /// <summary>Deletes the selected block from the part program that holds it.</summary>
        public void OnDel()
        {
            if (first == null) return;
            foreach (PartProgram p in new Application().PartPrograms)
                foreach (Command c in p.Commands)
                    if (c == first)
                    {
                        p.Commands.RemoveCommandRange(first, last);
                        first = last = null;
                        return;
                    }
        }
    }
}

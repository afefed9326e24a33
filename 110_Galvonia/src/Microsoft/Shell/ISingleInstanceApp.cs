/*
 * Contract for a single-instance application: it receives a list of external command-line
 * arguments and returns a bool.
 */
using System.Collections.Generic;
using Microsoft.Win32;
using System.Windows;
using System.Windows.Threading;

namespace Microsoft.Shell
{
    public interface ISingleInstanceApp
    {
        bool SignalExternalCommandLineArgs(IList<string> i_Args);
    }
}

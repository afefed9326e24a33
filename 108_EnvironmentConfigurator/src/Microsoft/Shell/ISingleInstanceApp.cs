using System.Collections.Generic;
using System.IO.Pipes;
using System.Windows;


namespace Microsoft.Shell
{
    /// <summary>
    /// Interface that child class should implement
    /// </summary>
    public interface ISingleInstanceApp
    {
        /// <summary>
        /// Called when another instance is called.
        /// </summary>
        bool SignalExternalCommandLineArgs(IList<string> args);
    }
}

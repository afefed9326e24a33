using System.Collections.ObjectModel;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces.Commands;

namespace OptimizeWizard.Core
{
    /// <summary>
    /// One specific probe that can be attached to a machine. eg T1D15
    /// </summary>
    public class Probe : NotifyPropertyViewModel
    {
        /// <summary>
        /// Name of the probe
        /// </summary>
        public string Name
        {
            get { return Get<string>(); }
            set { Set<string>(value); }
        }

        /// <summary>
        /// List of tips where this probe can set
        /// </summary>
        public ObservableCollection<Tip> Tips
        {
            // Stays null until it is assigned. Nothing creates the collection by default.
            get { return Get<ObservableCollection<Tip>>(); }
            set { Set<ObservableCollection<Tip>>(value); }
        }
    }
}

/*
 * Serves as the view model type the host window reports for itself. Load and UnLoad are empty, so
 * it adds no behaviour beyond its status base class.
 */
using System.Runtime.CompilerServices;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using ConfigServerInterface;
using Models;

namespace DefaultsDialog
{
    public class MainWindowViewModel : DynamicStatusViewModelBase
    {
        public override void Load()
        {
        }
        public override void UnLoad()
        {
        }
    }
}

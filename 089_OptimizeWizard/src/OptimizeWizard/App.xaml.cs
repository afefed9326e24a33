/*
 * Runs the base WPF startup first, then calls UnityCore.Initialize with a null argument.
 */
using Cannoli.v5_0.Unity;
using System.Windows;

namespace OptimizeWizard
{
    public partial class App : Application
    {
        protected override void OnStartup(StartupEventArgs e)
        {
            base.OnStartup(e);
 
            UnityCore.Initialize(null);
        }
    }
}

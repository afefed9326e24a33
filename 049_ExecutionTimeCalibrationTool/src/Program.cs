// The start of this tool (missing from the files shipped): the Unity container that the view bases resolve their
// view models from is set up first, then the main window runs as the application's window.
using System;
using System.Windows;
using Cannoli.v5_0;
using Cannoli.v5_0.Unity;

namespace ExecutionTimeCalibrationTool
{
    public static class Program
    {
        [STAThread]
        public static void Main()
        {
            UnityCore.Initialize(new CoreSettings());
            new Application().Run(new Views.MainView.MainView());
        }
    }
}

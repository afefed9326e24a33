/*
 * Hosts one WPF Application in the process so the views get a dispatcher, a synchronization
 * context and a dependency container. Initialize creates the instance once, binds the calling
 * thread's synchronization context to its dispatcher, and on first run starts the container with
 * the listed assemblies found in the application base directory. The private constructor registers
 * class-wide TextBox handlers so a field's text is selected when it gains focus, by keyboard or by
 * a first click.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;
using Cannoli;
using Cannoli.v5_0;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Unity;
using Cannoli.v5_0.Helpers;
using CoreSettings = Cannoli.v5_0.CoreSettings;

namespace PcDmisShared
{
    public class PcDmisApplication : Application
    {
        private static PcDmisApplication _instance;
        private int _lastHashCode;

        public static PcDmisApplication Instance
        {
            get { return _instance; }
        }

        public static void Initialize()
        {
            if (_instance == null)
                _instance = new PcDmisApplication();

            // Runs on every call, so each thread that calls Initialize gets a context posting to
            // the application's dispatcher.
            SynchronizationContext.SetSynchronizationContext(new DispatcherSynchronizationContext(_instance.Dispatcher));

            DispatcherHelper.Initialize();

            // The container is started only once per process; later calls just reuse the
            // application instance.
            if (IoC.Current == null)
            {
                List<string> availableFileNames = new List<string>
                {
                    "Cannoli.BorderlessWindow.Core.dll",
                    "Cannoli.BorderlessWindow.dll",
                    "Cannoli.Controls.dll",
                    "Cannoli.dll",
                    "Cannoli.Icon.dll",
                    "Cannoli.Services.dll",
                    "Cannoli.ThemeChanger.dll",
                    "Cannoli.UnityBootstrap.dll",
                    "Cannoli.UniversalSettings.dll",
                    "DimensionControls.dll",
                    "DimensionSharedViews.dll",
                    "ExactMeasureGdtView.dll",
                    "GeometricToleranceView.dll",
                    "Garrolor.Metrology.Controls.dll",
                    "Garrolor.Workflow.Control.dll",
                    "HomePageWindow.dll",
                    "Honeycomb.Sdk.dll",
                    "NLog.dll",
                    "PcdmisSettings.dll",
                    "PcDmisShared.dll",
                    "PcDmisViewAutomationSupport.dll",
                    "PcDmisViewFactory.dll",
                    "PcDmisViewModels.dll",
                    "PcDmisViews.dll",
                    "StartPage.dll",
                    "System.Windows.Interactivity.dll",
                };

                List<string> scanList = new List<string>();

                string baseDir = AppDomain.CurrentDomain.BaseDirectory;

                foreach (string fileName in availableFileNames)
                {
                    // Plain concatenation works because BaseDirectory normally ends with a
                    // directory separator.
                    string fullPath = baseDir + fileName;

                    if (File.Exists(fullPath))
                        scanList.Add(fullPath);
                }

                UnityCore.Initialize(new CoreSettings
                {
                    IsLazyViewModelLoading = false,
                    ParallelInitialization = false,
                    FilePattern = "*.dll",
                    ScanList = scanList.Count > 0 ? scanList : null
                });
            }
        }

        private PcDmisApplication()
        {
            // Explicit shutdown keeps the application running after its last window closes.
            ShutdownMode = ShutdownMode.OnExplicitShutdown;

            EventManager.RegisterClassHandler(typeof(TextBox), TextBox.GotFocusEvent, new RoutedEventHandler(SelectAllTextIfNotLast));
            EventManager.RegisterClassHandler(typeof(TextBox), TextBox.PreviewMouseLeftButtonDownEvent, new MouseButtonEventHandler(SelectivelyIgnoreMouseButton));
            EventManager.RegisterClassHandler(typeof(TextBox), TextBox.GotKeyboardFocusEvent, new RoutedEventHandler(SelectAllTextIfNotLast));
        }

        public int DecimalsToShow { get; set; }

        private void SelectAllTextIfNotLast(object i_Sender, RoutedEventArgs i_E)
        {
            TextBox tb = i_E.OriginalSource as TextBox;

            if (tb == null)
            {
                return;
            }

            // GotFocus and GotKeyboardFocus both fire for one focus change, so comparing with the
            // last selected box skips the second call. Focusing box A selects all; A's second
            // event is skipped; returning to A without focusing another TextBox in between leaves
            // its selection alone.
            if (tb.GetHashCode() != _lastHashCode)
            {
                _lastHashCode = tb.GetHashCode();

                tb.SelectAll();
            }
        }

        private void SelectivelyIgnoreMouseButton(object i_Sender, MouseButtonEventArgs i_E)
        {
            DependencyObject parent = i_E.OriginalSource as UIElement;

            // Walks up from the clicked element to the enclosing TextBox, if any.
            while (parent != null && !(parent is TextBox))
            {
                parent = VisualTreeHelper.GetParent(parent);
            }

            if (parent == null)
            {
                return;
            }

            TextBox textBox = parent as TextBox;

            // A first click focuses the box and is marked handled, so the click does not place the
            // caret and undo the select-all done by the focus handler; clicks inside an already
            // focused box pass through.
            if (textBox != null && !textBox.IsKeyboardFocusWithin)
            {
                textBox.Focus();

                i_E.Handled = true;
            }
        }
    }
}

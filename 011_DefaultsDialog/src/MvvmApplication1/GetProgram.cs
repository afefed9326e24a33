/*
 * Hosts the dialog window. In normal mode its constructor applies the saved light or dark theme
 * and starts a watcher thread that shuts the application down when it ends. It also registers with
 * the mediator. Closing is negotiated: while _needToCheckForClose is true, a close attempt is
 * cancelled and "ShouldHostClose" is broadcast. A "HostShouldClose" reply clears the flag and
 * shuts the application down. F1 or the help button posts a help message to an external main-frame
 * window. In regeneration mode the constructor returns early and sets none of this up.
 */
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using StrategyEditorMainView;
using System;
using Cannoli;
using Cannoli.v5_0.Base.Views;
using Core;
using ConfigServerInterface;
using ConfigServerBridge;
using Services;
using ConfigServerBridge.Helpers;
using DefaultsDialog;

namespace MvvmApplication1
{
    public partial class HostWindow : WindowViewBase
    {
        private DefaultsDialog.HelpLauncher _helpLauncher;
        /// <summary>
        /// This flag is true only after the constructor finishes the normal path. While it is true,
        /// OnClosing cancels the close and asks colleagues through the mediator.
        /// </summary>
        private bool _needToCheckForClose;
        /// <summary>
        /// Resolved in the constructor, so it stays null when the constructor returns early.
        /// </summary>
        private Cannoli.v5_0.Interfaces.IMediator _instance;

        // The thread and the object it runs in.
        public System.Threading.Thread watcherThread { get; set; }
        /// <summary>
        /// Runs on watcherThread and receives ForceClose as its end-of-thread callback.
        /// </summary>
        public ClientApplicationHelper.WatchWindow watcher { get; set; }

        public void ApplyTheme()
        {
            // Creating an Application registers it as Application.Current, which the resource
            // merging below needs.
            if (System.Windows.Application.Current == null)
            {
                new System.Windows.Application();
            }

            System.Windows.Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary() { Source = new Uri(@"/StrategyEditor;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute) });

            System.Windows.Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary() { Source = new Uri(@"/StrategyEditor;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute) });
            // ArgumentListInfo keeps whole argument strings. For example, "Product:X" and
            // "Version:Y" produce the folder name "Product:X\Version:Y".
            string programData = ArgumentListInfo.Product + "\\" + ArgumentListInfo.Version;

            Cannoli.UniversalSettings.Settings.Intialize(new List<Cannoli.UniversalSettings.Interfaces.ISettingsProvider>()
            {
                new Cannoli.UniversalSettings.XmlSettingsProvider()
                {
                    Name = "PCDMISUniversalSettings",
                    Repository = new Cannoli.UniversalSettings.LocalRepository(System.IO.Path.Combine("ExampleVendor", programData), "PCDMISUniversalSettings", "Settings.xml", Cannoli.UniversalSettings.Interfaces.Scope.LocalMachine)
                }
            });
            // Load must follow Intialize so the XML provider is registered before any value is
            // read.
            Cannoli.UniversalSettings.Settings.Load();
            // Falls back to Dark when no Theme is stored. Any other enum value matches neither
            // case, and the merged dictionaries stay as added above.
            Cannoli.Services.Models.Themes savedTheme = Cannoli.UniversalSettings.Settings.Get("PCDMISUniversalSettings", "Theme", Cannoli.Services.Models.Themes.Dark);
            switch (savedTheme)
            {
                case Cannoli.Services.Models.Themes.Dark:
                    // The chosen palette is passed first and the other one second. The Light case
                    // mirrors this order.
                    Cannoli.ThemeChanger.ThemeChanger.ApplyTheme(new Uri(@"StrategyEditor;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute), new Uri(@"StrategyEditor;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute));
                    break;
                case Cannoli.Services.Models.Themes.Light:
                    Cannoli.ThemeChanger.ThemeChanger.ApplyTheme(new Uri(@"StrategyEditor;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute), new Uri(@"StrategyEditor;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute));
                    break;

            }
        }
        public HostWindow() : base(false)
        {
            // In regeneration mode App shuts down without UI, so all setup is skipped and
            // InitializeComponent never runs.
            if (Core.ArgumentListInfo.NeedsToRecreateDefaultFile() == true)
            {
                return;
            }

            LanguageUtility.ManageLanguage();

            // Resolved before any Register or NotifyColleagues call that relies on it.
            this._instance = IoC.Current.Container.GetInstance<Cannoli.v5_0.Interfaces.IMediator>();
            this._helpLauncher = new DefaultsDialog.HelpLauncher();

            ApplyTheme();

            InitializeComponent();

            watcher = new ClientApplicationHelper.WatchWindow();

            //callback delegate to force this form to close when the tread exits.
            ClientApplicationHelper.WatchWindow.ThreadEndDelegate fn = new ClientApplicationHelper.WatchWindow.ThreadEndDelegate(ForceClose);

            watcherThread = new System.Threading.Thread(watcher.runUntilWindowCloses);
            // ForceClose is passed as the thread argument. When runUntilWindowCloses ends, it can
            // call that delegate to shut the application down.
            watcherThread.Start(fn);

            // The flag stays false until the constructor's last line, so a close raised earlier
            // passes straight through OnClosing.
            this._needToCheckForClose = false;

            var window = Window.GetWindow(this);
            window.Topmost = true;
            window.UpdateLayout();

            // This handles the reply to the "ShouldHostClose" broadcast that OnClosing sends.
            _instance.Register<string>("HostShouldClose", HostShouldClose);

            // In sensor-mapping-editor mode the host is hidden and the flag stays false. Closes
            // then pass through without negotiation.
            if (Core.ArgumentListInfo.IsSensorMappingEditor())
            {
                this.Hide();
                StrategyEditorMainView.Views.OptimizeSensorWindow.OptimizeSensorWindow optimizeSensorSettingsWindow = new StrategyEditorMainView.Views.OptimizeSensorWindow.OptimizeSensorWindow();
                optimizeSensorSettingsWindow.Show();
                return;
            }

            _needToCheckForClose = true;
        }

        private void OnImport(object sender, RoutedEventArgs e)
        {
            // Broadcasts "Import" with a null payload. Colleagues handle the actual import.
            _instance.NotifyColleagues<string>("Import", null);
        }

        private void OnClose(object sender, RoutedEventArgs e)
        {
            // Passes this window as the payload so colleagues know which host asked.
            this._instance.NotifyColleagues<string>("Close", this);
        }

        public void HostShouldClose(object obj)
        {
            // Clearing the flag first makes any later OnClosing take the pass-through branch.
            _needToCheckForClose = false;
            // Runs the base closing logic with fresh arguments before the application shuts down.
            base.OnClosing(new System.ComponentModel.CancelEventArgs());
            ForceClose();
        }

        protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
        {
            if (!_needToCheckForClose)
            {
                // The watcher thread is stopped before the base closing runs.
                terminateThread();
                this._needToCheckForClose = false;
                base.OnClosing(e);
                return;
            }

            // Cancels the close. Closing resumes only if a colleague sends "HostShouldClose".
            e.Cancel = true;
            _instance.NotifyColleagues<string>("ShouldHostClose", this);
        }

        private void OnHelp(object sender, RoutedEventArgs e)
        {
            _helpLauncher.LaunchHelp();
        }

        private void MyPreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Only F1 is handled. Marking it handled stops the key from being processed further.
            if (Key.F1 == e.Key)
            {
                //launch the help
                OnHelp(sender, new RoutedEventArgs());
                e.Handled = true;
            }
        }

        private void ForceClose()
        {
            // Cleared so that OnClosing, if raised during shutdown, does not cancel.
            this._needToCheckForClose = false;
            Application.Current.Shutdown();
        }

        private void terminateThread()
        {
            // The thread is null in regeneration mode because the constructor returned before
            // creating it.
            if (watcherThread != null)
            {
                watcherThread.Interrupt();
                watcherThread.Abort();
            }
        }

        public override Type GetIViewModelType()
        {
            // Tells the base view which view model type belongs to this window.
            return typeof(DefaultsDialog.MainWindowViewModel);
        }
    }
}

namespace DefaultsDialog
{
    class HelpLauncher
    {
        public void LaunchHelp()
        {
            IntPtr pcdmisMainframeID = ClientApplicationHelper.GetPcdmisMainFrameID();
            // A value of -1 means no main frame was found, so nothing is posted.
            if (pcdmisMainframeID == ((IntPtr)(-1)))
            {
                return;
            }

            const int WM_HELP = 0x0365;
            IntPtr helpTopic = (IntPtr)0x80014;
            IntPtr parm = (IntPtr)(0);

            // Posts WM_HELP with a zero wParam and the fixed topic value as lParam. It returns
            // without waiting for the target window.
            NativeMethods.PostMessage(pcdmisMainframeID, WM_HELP, parm, helpTopic);
        }
    }
}

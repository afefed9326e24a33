/*
 * Backs a window that answers the mediator message "EditCommandsWarningMessage". It copies a list
 * of feature names into a StringArray and asks the active part program to show its
 * referred-commands warning next to this window. The position comes from the window's own geometry
 * and switches to the left side when too little of the primary screen is left on the right. F1 and
 * the help handler open help topic 21, unloading tells the view model to close, and each grid row
 * is scrolled into view as it loads.
 */
namespace StrategyEditorMainView.Views.OptimizeSensorWindow
{
    using Cannoli;
    using Cannoli.v5_0.Base.Views;
    using Cannoli.v5_0.Interfaces;
    using ConfigServerBridge.Helpers;
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Input;

    public partial class OptimizeSensorWindow : WindowViewBase
    {
        private readonly LaunchHelpDialog.HelpLauncher _helpLauncher;
        private IMediator _instance;

        public OptimizeSensorWindow() : base(false)
        {
            _instance = IoC.Current.Container.GetInstance<IMediator>();
            this.InitializeComponent();
            this.Unloaded += OptimizeSensorWindow_Unloaded;
            _helpLauncher = new LaunchHelpDialog.HelpLauncher();
            // The handler acts only when the payload is a List<string>; any other payload does
            // nothing.
            _instance.Register<String>("EditCommandsWarningMessage", EditCommandsWarningMessage);
        }

        private void EditCommandsWarningMessage(object obj)
        {
            List<string> lstOfFeatureNames = obj as List<string>;
            if (lstOfFeatureNames != null)
            {
                var pcdApp = ClientApplicationHelper.GetPCDApp();
                if (pcdApp != null)
                {
                    var app = pcdApp.ActivePartProgram;
                    if (app != null)
                    {
                        var featureNames = new StringArray();

                        // The array is sized to the whole list, so null or empty names still take
                        // a slot, which stays unset.
                        featureNames.SetSize(lstOfFeatureNames.Count);
                        for (int i = 0; i < lstOfFeatureNames.Count; i++)
                        {
                            var name = lstOfFeatureNames[i];
                            if (!string.IsNullOrEmpty(name))
                            {
                                // StringArray slots are numbered from 1, so list element i goes to
                                // slot i + 1.
                                featureNames.SetValue(i + 1, name);
                            }
                        }

                        Point pointToOpenWindow = calculatePoint();

                        app.EditReferredCommandsWarningMessage(featureNames, (int)pointToOpenWindow.X, (int)pointToOpenWindow.Y);
                    }
                }
                // This runs for every list payload, even when no application or part program was
                // found.
                GC.Collect();
            }
        }

        private Point calculatePoint()
        {
            // Example: Left 100 and Width 400 give x 500, and a 1920-wide primary screen leaves
            // 1420, so the right side is kept. With Left 1300 only 220 is left, which is below
            // 400, so x becomes 900.
            double x = Left + Width;
            double y = Top;

            // Not enough room on the right side of the screen: open the window on the left side instead
            double screenDistance = SystemParameters.PrimaryScreenWidth - (Left + Width);
            if (screenDistance < Width)
            {
                x = Left - Width;
            }
            return new Point(x, y);
        }

        void OptimizeSensorWindow_Unloaded(object sender, RoutedEventArgs e)
        {
            // A DataContext of any other type is skipped, and the view model is not closed.
            OptimizeSensorWindowViewModel viewmodel = this.DataContext as OptimizeSensorWindowViewModel;
            if (viewmodel != null)
                viewmodel.CloseWindow();
        }

        public override System.Type GetIViewModelType()
        {
            return typeof(OptimizeSensorWindowViewModel);
        }

        private void OnHelp(object sender, RoutedEventArgs e)
        {
            if (sender == null)
                throw new ArgumentNullException("sender");

            // F1 in OnKeyDown reaches this method too, passing the window as the sender.
            _helpLauncher.LaunchHelp(21);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.Key == Key.F1)
            {
                OnHelp(this, new RoutedEventArgs());
                // Marking F1 handled keeps it from going on to the base key handling.
                e.Handled = true;
            }
            else
            {
                base.OnKeyDown(e);
            }
        }

        private void OnLoadingRow(object sender, DataGridRowEventArgs e)
        {
            if (e != null && e.Row != null)
            {
                // Scrolling to each row as it loads keeps the newest row in view.
                this.dataGrid.ScrollIntoView(e.Row.Item);
            }
        }
    }

}

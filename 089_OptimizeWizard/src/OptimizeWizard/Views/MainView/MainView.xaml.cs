/*
 * This window hosts the wizard, and most of its logic decides what happens on close. Closing is
 * vetoed while the feature-ordering step is cancelling or the optimizing step is still running;
 * both flags are read from view models obtained through the service singleton. Otherwise the
 * window's MainViewModel decides the outcome: a finished wizard invokes the service's OK callback,
 * anything else invokes its cancel callback, and each is followed by a forced garbage collection.
 */
using Garrolor.Workflow.Control.Interfaces;
using Garrolor.Workflow.Control.Models;
using Microsoft.Win32;
using OptimizeWizard.Core;
using OptimizeWizard.Services;
using PcDmisShared.Behaviors;
using Validation;
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Interactivity;

namespace OptimizeWizard.Views.MainView
{
    /// <summary>
    /// Interaction logic for MainView.xaml
    /// </summary>
    public partial class MainView : Window
    {
        #region Constructors

        public MainView()
        {
            InitializeComponent();
            Closing += MainView_Closing;
        }
        public MainView(MainViewModel viewModel)
        {
            // DataContext is set before InitializeComponent so that bindings created while the
            // XAML loads already find the view model.
            DataContext = viewModel;
            InitializeComponent();
            Closing += MainView_Closing;
        }

        #endregion Constructors

        #region Events
        private void OnLoaded(object i_Sender, RoutedEventArgs i_E)
        {
            var viewModel = this.DataContext as MainViewModel;
        }
        private void MainView_Closing(object sender, CancelEventArgs e)
        {
            var viewModel = this.DataContext as MainViewModel;

            Views.FeatureOrderingView.FeatureOrderingViewModel featureOrderingViewModel = OptimizeWizardService.Instance.getFeatureOrderingViewModel();
            Views.OptimizingView.OptimizingViewModel optimizingViewModel = OptimizeWizardService.Instance.getOptimizingViewModel();

            // Either busy flag blocks the close, and a view model the service returns as null
            // counts as not busy.
            if ((featureOrderingViewModel != null && featureOrderingViewModel.CancelInProgress) || 
                (optimizingViewModel != null && optimizingViewModel.InProgress))
            {
                e.Cancel = true;
            }
            else if(viewModel != null)
            {
                // Completed becomes true only through the workflow's finish action, so a close by
                // any other route reports cancel.
                if (viewModel.Completed)
                {
                    if(OptimizeWizardService.Instance.DialogOkEvent != null)
                    {
                        OptimizeWizardService.Instance.DialogOkEvent?.Invoke();
                        // The collection is forced only when a callback was actually invoked.
                        GC.Collect();
                    }
                }
                else
                {
                    if(OptimizeWizardService.Instance.DialogCancelEvent != null)
                    {
                        OptimizeWizardService.Instance.DialogCancelEvent?.Invoke();
                        GC.Collect();
                    }
                }
            }
        }

        #endregion Events
    }
}

/*
 * Builds the wizard's step sequence and tracks whether the wizard was finished. The constructor
 * takes each step's view model from the service singleton, resets it, passes on the skip-tips
 * choice, and wraps it in its view, in this order: feature ordering, optimizing, then add tips
 * unless tips are skipped. The finish action marks Completed before asking the service to close
 * the window, and MainView's closing handler reads that flag to choose OK over cancel.
 */
using Garrolor.Workflow.Control.Interfaces;
using Garrolor.Workflow.Control.Models;
using OptimizeWizard.Core;
using OptimizeWizard.Views.AddTipsView;
using OptimizeWizard.Views.FeatureOrderingView;
using OptimizeWizard.Views.OptimizeGroupView;
using OptimizeWizard.Views.OptimizingView;
using OptimizeWizard.Services;
using Cannoli.Services.Services;
using Cannoli.v5_0.Unity;
using Cannoli.v5_0.Interfaces;
using PcDmisShared.Commands;
using System.Windows.Media.Animation;
using System.Windows.Controls.Primitives;

namespace OptimizeWizard.Views.MainView
{
    public class MainViewModel : NotifyPropertyViewModel
    {

        #region Properties

        public bool Completed
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }
        public IWorkflowContainer WorkflowContainerMainView
        {
            get { return Get<IWorkflowContainer>(); }
            set { Set(value); }
        }

        #endregion Properties

        #region Constructors

        public MainViewModel(bool skipTips)
        {
            // Starts false, so any close before finishing is treated as cancel.
            Completed = false;
            WorkflowContainerMainView = new WorkflowContainer();
            // If the container has no step list, no steps are added and no finish action is set.
            if (WorkflowContainerMainView.Steps != null)
            {
                FeatureOrderingViewModel featureOrderingViewModel = OptimizeWizardService.Instance.getFeatureOrderingViewModel();
                // Reset before the step is added, so values left in this view model are not
                // carried into the new run.
                featureOrderingViewModel.clearAll();
                featureOrderingViewModel.SkipTips = skipTips;
                WorkflowContainerMainView.Steps.Add(new FeatureOrderingView.FeatureOrderingView(featureOrderingViewModel));

                OptimizingViewModel optimizingViewModel = OptimizeWizardService.Instance.getOptimizingViewModel();
                optimizingViewModel.clearAll();                
                optimizingViewModel.SkipTips = skipTips;
                WorkflowContainerMainView.Steps.Add(new OptimizingView.OptimizingView(optimizingViewModel));

                // With tips skipped there are two steps, and the optimizing step finishes the
                // wizard, since its CanFinish requires SkipTips.
                if (skipTips == false)
                {
                    AddTipsViewModel addTipsViewModel = OptimizeWizardService.Instance.getAddTipsViewModel();
                    addTipsViewModel.clearAll();
                    WorkflowContainerMainView.Steps.Add(new AddTipsView.AddTipsView(addTipsViewModel));
                }

                // Completed is set first, so it is already true when the resulting close is
                // handled.
                WorkflowContainerMainView.FinishExecuted = () => { Completed = true; OptimizeWizardService.Instance.CloseWindow(); };
            }
        }

        #endregion Constructors

        #region Public Methods

        public override void Load()
        {

        }
        public override void UnLoad()
        {

        }
        #endregion Public Methods
    }
}

/*
 * Holds the state of the optimizing step and answers the workflow container's questions about
 * whether back, next or finish is allowed. Entering the step through StepInit hides both charts,
 * resets progress, marks work in progress and fires the service's optimization callback, and
 * leaving it fires the abort callback. Results arrive through properties set from outside:
 * percentages, parsed length texts and the number of saving indicators, which picks which of two
 * charts is shown once ProgressCompleted is true. Wire must be called with the container before
 * changes to InProgress can refresh the container's button states.
 */
using Garrolor.Workflow.Control.Interfaces;
using OptimizeWizard.Core;
using OptimizeWizard.Services;

namespace OptimizeWizard.Views.OptimizingView
{
    public class OptimizingViewModel : NotifyPropertyViewModel, IWorkflowStepViewModel
    {
        #region Properties
        /// <summary>
        /// Assigned only by Wire and null until then, which the InProgress setter allows for with
        /// the null-conditional call.
        /// </summary>
        IWorkflowContainer WorkflowContainer { get; set; }

        public bool SkipTips
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool InProgress
        {
            get { return Get<bool>(); }
            set
            {
                // The container is asked to re-query its commands only when Set reports a change.
                if (Set(value))
                {
                    WorkflowContainer?.RiseCanExecuteChanged();
                }
            }
        }

        public bool ProgressCompleted
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public double ProgressBar
        {
            get { return Get<double>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Order matters: ProgressCompleted must already be true when the count is set, or both
        /// opacities keep their previous values. For example, with ProgressCompleted true and a
        /// value of 2, DoubleSavingIndicator becomes true, DoubleChartOpacity 1 and
        /// SingleChartOpacity 0, while 0 or 3 sets both indicators false and leaves the opacities
        /// as they were.
        /// </summary>
        public int NumberOfSavingIndicators
        {
            get { return Get<int>(); }
            set
            {
                Set(value);
                SingleSavingIndicator = NumberOfSavingIndicators == 1; 
                DoubleSavingIndicator = NumberOfSavingIndicators == 2;
                if (SingleSavingIndicator && ProgressCompleted)
                {
                    SingleChartOpacity = 1;
                    DoubleChartOpacity = 0;
                }
                else if(DoubleSavingIndicator && ProgressCompleted)
                {
                    SingleChartOpacity = 0;
                    DoubleChartOpacity = 1;
                }
            }
        }
        public int SingleChartOpacity// 0 not visible, 1 visible
        {
            get { return Get<int>(); }
            set { Set(value); }
        }
        public int DoubleChartOpacity// 0 not visible, 1 visible
        {
            get { return Get<int>(); }
            set { Set(value); }
        }
        public bool SingleSavingIndicator
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }
        public bool DoubleSavingIndicator
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public double OptimizedFirstPercentage
        {
            get { return Get<double>(); }
            set { Set(value); }
        }
        public double OptimizedSecondPercentage
        {
            get { return Get<double>(); }
            set { Set(value); }
        }
        public double SavedFirstPercentage
        {
            get { return Get<double>(); }
            set { Set(value); }
        }
        public double SavedSecondPercentage
        {
            get { return Get<double>(); }
            set { Set(value); }
        }

        public string OptimizedPercentageLengthParsed
        {
            get { return Get<string>(); }
            set { Set(value); }
        }
        public string OptimizedFirstPercentageLengthParsed
        {
            get { return Get<string>(); }
            set { Set(value); }
        }
        public string OptimizedSecondPercentageLengthParsed
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        #endregion Properties

        #region Constructors
        public OptimizingViewModel()
        {

        }

        #endregion Constructors

        #region Public Methods

        public override void Load()
        {

        }
        public override void UnLoad()
        {

        }

        public void DoStepInit()
        {

        }

        public void StepInit()
        {
            // Charts and progress are reset before InProgress turns true, and that makes CanGoNext
            // and CanFinish false until InProgress is set back to false.
            SingleChartOpacity = 0;
            DoubleChartOpacity = 0;
            ProgressCompleted = false;
            InProgress = true;
            ProgressBar = 0;
            // Optimization is started through the service callback, and nothing happens if no
            // callback is registered.
            OptimizeWizardService.Instance.DoOptimizationEvent?.Invoke();
        }
        public void StepLeave()
        {
            SingleChartOpacity = 0;
            DoubleChartOpacity = 0;
            // Leaving the step requests an abort through the service, if a callback is registered.
            OptimizeWizardService.Instance.AbortOptimizationEvent?.Invoke();
        }
        public void StepDone()
        {
            SingleChartOpacity = 0;
            DoubleChartOpacity = 0;
        }
        public void clearAll()
        {
            SingleChartOpacity = 0;
            DoubleChartOpacity = 0;
        }

        public void Wire(IWorkflowContainer i_WorkflowContainer)
        {
            WorkflowContainer = i_WorkflowContainer;
        }
        public bool CanGoBack()
        {
            // Allow back steps 
            return InProgress;
        }
        /// <summary>
        /// Next leads to the tips step, so it needs tips not skipped, while finish needs the
        /// opposite, so with InProgress false exactly one of CanGoNext and CanFinish is true.
        /// </summary>
        public bool CanGoNext()
        {
            return InProgress == false && SkipTips == false;
        }
        public bool CanFinish()
        {
            return InProgress == false && SkipTips == true;
        }


        #endregion Public Methods
    }
}

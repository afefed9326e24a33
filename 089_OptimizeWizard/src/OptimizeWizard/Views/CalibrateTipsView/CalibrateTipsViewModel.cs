/*
 * Runs the last step of the flow, which offers Back and Finish but never Next. The container calls
 * Wire, then StepInit, and queries CanGoBack, CanGoNext and CanFinish. Finish is enabled only once
 * CheckToFinish is set. CalibrateCommand and StepLeave both send the workflow back through the
 * container.
 */
using System.Linq;
using Cannoli.UniversalSettings;
using Garrolor.Workflow.Control.Interfaces;
using OptimizeWizard.Core;
using Cannoli.v5_0.Commands;

namespace OptimizeWizard.Views.CalibrateTipsView
{
    public class CalibrateTipsViewModel : NotifyPropertyViewModel, IWorkflowStepViewModel
    {
        #region Props

        private IWorkflowContainer WorkflowContainer { get; set; }

        public bool CheckToFinish
        {
            get => Get<bool>();
            set
            {
                // The container re-queries CanFinish only when Set reports a real change; the null
                // check covers changes made before Wire.
                if (Set(value))
                {
                    WorkflowContainer?.RiseCanExecuteChanged();
                }
            }
        }

        public RelayCommand CalibrateCommand { get; set; }

        #endregion Props

        #region Constructors

        public CalibrateTipsViewModel()
        {
            // WorkflowContainer is read only when the command runs, so Wire must have been called
            // before it executes.
            CalibrateCommand = new RelayCommand(() => //this is wired up in the constructor
                    WorkflowContainer.GoBack((IWorkflowStepView)null),
                CanGoBack);
        }

        #endregion Constructors

        #region Methods

        public override void Load()
        {
        }
        public override void UnLoad()
        {
        }

        public void StepInit()
        {
            // Reset on every entry, so Finish starts disabled each time the step is shown.
            CheckToFinish = false;
        }

        public void StepLeave()
        {
            // FirstOrDefault yields null when no step has the AddTipsStep id, and GoBack then
            // receives null, as in CalibrateCommand.
            var addTipsStep =
                WorkflowContainer.Steps.FirstOrDefault(i_Step => (Steps)i_Step.Id == Steps.AddTipsStep);
            WorkflowContainer.GoBack(addTipsStep);
        }

        public void StepDone()
        {
        }


        public void Wire(IWorkflowContainer i_WorkflowContainer)
        {
            WorkflowContainer = i_WorkflowContainer;
        }

        public bool CanGoBack()
        {
            return true;
        }

        public bool CanGoNext()
        {
            return false;
        }

        public bool CanFinish()
        {
            return CheckToFinish;
        }

        #endregion Methods
    }
}

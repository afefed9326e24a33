/*
 * Holds the feature-ordering and tip options of this step. Each option property stores its value
 * through Get and Set. Only when Set reports a change and
 * OptimizeWizardService.Instance.IsRaiseEvent is true does it push the new value to the matching
 * event on that shared service. With IsRaiseEvent false, a value is stored without notifying
 * anyone. The workflow container attaches through Wire, and the navigation queries allow only
 * Next, which CancelInProgress can block.
 */
using System.Collections.ObjectModel;
using Garrolor.Workflow.Control.Interfaces;
using OptimizeWizard.Core;
using OptimizeWizard.Services;

namespace OptimizeWizard.Views.FeatureOrderingView
{
    public class FeatureOrderingViewModel : NotifyPropertyViewModel, IWorkflowStepViewModel
    {
        #region Props

        /// <summary>
        /// Null until the container calls Wire.
        /// </summary>
        private IWorkflowContainer WorkflowContainer { get; set; }

        /// <summary>
        /// Stored only; no service event is raised for this option.
        /// </summary>
        public bool SkipTips
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool CancelInProgress
        {
            get => Get<bool>();
            set
            {
                // A change makes the container re-query CanGoNext, which is blocked while a cancel
                // is in progress; the null check covers changes made before Wire.
                if (Set(value))
                {
                    WorkflowContainer?.RiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// Set only replaces the collection reference; adding or removing items is reported by the
        /// ObservableCollection itself.
        /// </summary>
        public ObservableCollection<string> FeaturesList
        {
            get => Get<ObservableCollection<string>>();
            set => Set(value);
        }

        public string StartingFeatureItem
        {
            get => Get<string>();
            set
            {
                // A null value is ignored, keeping the previous selection and raising nothing. The
                // event is invoked without a null check, so a handler must be subscribed whenever
                // IsRaiseEvent is true.
                if (value != null && Set(value))
                {
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.StartingFeatureChangedEvent.Invoke(StartingFeatureItem);
                }
            }
        }

        public string EndingFeatureItem
        {
            get => Get<string>();
            set
            {
                // Same rules as StartingFeatureItem: null is ignored, and
                // EndingFeatureChangedEvent needs a subscriber while IsRaiseEvent is true.
                if (value != null && Set(value))
                {
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.EndingFeatureChangedEvent.Invoke(EndingFeatureItem);
                }
            }
        }

        public bool AllFeatures
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // AllFeatureChangedEvent is also invoked directly and needs a subscriber while
                    // IsRaiseEvent is true.
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.AllFeatureChangedEvent.Invoke(AllFeatures);
                }
            }
        }

        public bool SelectedFeatures
        {

            get => Get<bool>();
            set
            {
                // Turning the option on first re-sends the current start and end features and only
                // then the new mode, so listeners hold the range before the switch; turning it off
                // sends only false. Example: with start F1 and end F5, setting true sends F1, then
                // F5, then true.
                if (Set(value))
                {
                    if (SelectedFeatures && OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.StartingFeatureChangedEvent.Invoke(StartingFeatureItem);
                    if (SelectedFeatures && OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.EndingFeatureChangedEvent.Invoke(EndingFeatureItem);
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.SelectedFeatureChangedEvent?.Invoke(SelectedFeatures);
                }
            }
        }

        public bool InsertDimensionAtEnd
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // This event, and the others invoked with ?., is simply skipped when nobody
                    // subscribes.
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.InsertDimensionAtEndChangedEvent?.Invoke(InsertDimensionAtEnd);                    
                }
            }
        }

        public bool InsertDimensionAsSoonAsPossible
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // The explicit null check followed by the IsRaiseEvent check has the same
                    // effect as the ?. form used elsewhere: both conditions must hold for the
                    // event to fire.
                    if(OptimizeWizardService.Instance.InsertDimensionAsSoonAsPossibleChangedEvent != null)
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.InsertDimensionAsSoonAsPossibleChangedEvent.Invoke(InsertDimensionAsSoonAsPossible);
                }
            }
        }

        public bool AddTips
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    if (OptimizeWizardService.Instance.AddTipsChangedEvent != null)
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.AddTipsChangedEvent.Invoke(AddTips);
                }
            }
        }

        public bool UseOnlyDefinedTips
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.UseOnlyDefinedTipsChangedEvent?.Invoke(UseOnlyDefinedTips);
                }
            }
        }

        public bool AskIfTipNotFound
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.AskIfTipNotFoundChangedEvent?.Invoke(AskIfTipNotFound);
                }
            }
        }

        public bool FilterTips
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    if (OptimizeWizardService.Instance.FilterTipsChangedEvent != null)
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.FilterTipsChangedEvent.Invoke(FilterTips);
                }
            }
        }

        public double FilterAngle
        {
            get => Get<double>();
            set
            {
                if (Set(value))
                {
                    // FilterAngleChangedEvent is invoked without a null check, so it needs a
                    // subscriber while IsRaiseEvent is true.
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.FilterAngleChangedEvent.Invoke(FilterAngle);
                }
            }
        }

        public bool SortFeatures
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.SortFeaturesChangedEvent?.Invoke(SortFeatures);
                }
            }
        }

        public bool SortFeaturesInsideGroups
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // Sends only the flag; the sort-within-group button in the view raises a
                    // separate service event.
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.SortFeaturesInsideGroupsChangedEvent?.Invoke(SortFeaturesInsideGroups);                }
            }
        }
        #endregion Props

        #region Constructors

        public FeatureOrderingViewModel()
        {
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
        }

        public void StepLeave()
        {
        }

        public void StepDone()
        {
        }

        public void clearAll()
        {
        }

        /// <summary>
        /// Keeps the container so that CancelInProgress can refresh its command state.
        /// </summary>
        public void Wire(IWorkflowContainer i_WorkflowContainer)
        {
            WorkflowContainer = i_WorkflowContainer;
        }

        /// <summary>
        /// Back and Finish are never offered from this step; only Next is, and only while no cancel
        /// is in progress.
        /// </summary>
        public bool CanGoBack()
        {
            return false;
        }

        public bool CanGoNext()
        {
            return !CancelInProgress;
        }

        public bool CanFinish()
        {
            return false;
        }

        #endregion Methods
    }
}

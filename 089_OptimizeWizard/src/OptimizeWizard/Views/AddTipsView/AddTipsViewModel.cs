/*
 * Holds the state behind a step that assigns probe tips to features that cannot be measured and
 * calibrates probe tips. The step has two exclusive modes: picking a feature enters tip-assigning
 * mode, and picking a tip enters calibrating mode. Each setter that enters one mode first cancels
 * the other. Angle edits rebuild TipName and, like the command handlers, report to the shared
 * OptimizeWizardService singleton only while its IsRaiseEvent flag is set. Callers fill the lists
 * through addFeature, addTip, removeFeature and resetTips. The workflow calls Wire first, then
 * reads CanFinish, which stays false while the probe dialog is marked open.
 */
using Garrolor.Workflow.Control.Interfaces;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using OptimizeWizard.Core;
using PcDmisShared.Commands;
using PcDmisShared;
using OptimizeWizard.Services;

namespace OptimizeWizard.Views.AddTipsView
{
    public class AddTipsViewModel : NotifyPropertyViewModel , IWorkflowStepViewModel
    {
        /// <summary>
        /// Set only by Wire and null until then, so every use must tolerate null.
        /// </summary>
        Garrolor.Workflow.Control.Interfaces.IWorkflowContainer WorkflowContainer { get; set; }
        #region Commands

        public RelayCommand FindOptimumTipAngles { get; set; }
        public RelayCommand ApplyTipAngles { get; set; }
        public RelayCommand CancelTipAngles { get; set; }
        public RelayCommand CancelCalibrateTip { get; set; }

        public RelayCommand CalibrateTip { get; set; }


        #endregion

        #region Properties
        public ObservableCollection<Feature> Features
        {
            get { return Get<ObservableCollection<Feature>>(); }
            set { Set(value); }
        }
        public ObservableCollection<ProbeTip> ProbeTips
        {
            get { return Get<ObservableCollection<ProbeTip>>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Cancelling calibration runs before Set, so SelectedTip is already null and
        /// IsCalibratingTip false when the new feature is stored.
        /// </summary>
        public Feature SelectedFeature
        {
            get { return Get<Feature>(); }
            set
            {
                if(IsCalibratingTip)
                    OnCancelCalibrateTip();
                if (Set(value))
                {
                    if (SelectedFeature != null)
                    {
                        // A non-null feature enters assigning mode. Setting null leaves
                        // IsAssigningTip as it was, so OnCancelTipAngles clears the flag itself.
                        IsAssigningTip = true;
                        // The three angle values are re-announced so bound controls re-read them
                        // for the newly chosen feature, even though the values themselves do not
                        // change here.
                        RaisePropertyChanged("TipAValue");
                        RaisePropertyChanged("TipBValue");
                        RaisePropertyChanged("TipCValue");
                        if (OptimizeWizardService.Instance.IsRaiseEvent)
                            OptimizeWizardService.Instance.UnmeasurableFeatureSelectedChangedEvent(SelectedFeature.Name);

                    }
                }
            }
        }
        /// <summary>
        /// Mirror of SelectedFeature: assigning mode is cancelled before the tip is stored, and a
        /// non-null tip enters calibrating mode.
        /// </summary>
        public ProbeTip SelectedTip
        {
            get { return Get<ProbeTip>(); }
            set
            {
                if(IsAssigningTip)
                    OnCancelTipAngles();
                if (Set(value))
                {
                    if (SelectedTip != null)
                    {
                        IsCalibratingTip = true;
                        if (OptimizeWizardService.Instance.IsRaiseEvent)
                            OptimizeWizardService.Instance.CalibrateTipSelectedChangedEvent(SelectedTip.Name);
                    }
                }
            }
        }

        public Double TipAValue
        {
            get { return Get<Double>(); }
            // Each angle setter rebuilds TipName before reporting the new value. Unchanged values
            // do neither.
            set
            {
                if (Set(value))
                {
                    formatTipName();
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.TipAValueChangedEvent(TipAValue);
                }
            }
        }
        public Double TipBValue
        {
            get { return Get<Double>(); }
            set
            {
                if (Set(value))
                {
                    formatTipName();
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.TipBValueChangedEvent(TipBValue);
                }
            }
        }
        public Double TipCValue
        {
            get { return Get<Double>(); }
            set
            {
                if (Set(value))
                {
                    formatTipName();
                    if (OptimizeWizardService.Instance.IsRaiseEvent)
                        OptimizeWizardService.Instance.TipCValueChangedEvent(TipCValue);
                }
            }
        }
        public Double MaximumTipAValue
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Double MaximumTipBValue
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Double MaximumTipCValue
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Double MinimumTipAValue
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Double MinimumTipBValue
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Double MinimumTipCValue
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Double TipChangeAStep
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Double TipChangeBStep
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Double TipChangeCStep
        {
            get { return Get<Double>(); }
            set { Set(value); }
        }
        public Boolean IsAssigningTip
        {
            get { return Get<Boolean>(); }
            set {
                if (Set(value))
                {
                    RaisePropertyChanged("IsAssigningTip");
                }
            }
        }
        public Boolean IsCalibratingTip
        {
            get { return Get<Boolean>(); }
            set {
                if (Set(value))
                {
                    RaisePropertyChanged("IsCalibratingTip");
                }
            }
        }
        public Boolean IsProbeDialogOpen
        {
            get { return Get<Boolean>(); }
            set {
                if (Set(value))
                {
                    RaisePropertyChanged("IsProbeDialogOpen");
                    // Tells the workflow container to re-query its commands, since CanFinish
                    // depends on this flag. The null check covers calls made before Wire.
                    WorkflowContainer?.RiseCanExecuteChanged();
                }
            }
        }
        public Boolean CAngleDefined
        {
            get { return Get<Boolean>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Rebuilt only when one of the three angle values changes. Changing CAngleDefined alone
        /// leaves the old text in place.
        /// </summary>
        public String TipName
        {
            get { return Get<String>(); }
            set { Set(value); }
        }
        public Int32 TotalTipsCount
        {
            get { return Get<Int32>(); }
            set { Set(value); }
        }
        public Int32 UnmeasurableFeaturesCount
        {
            get { return Get<Int32>(); }
            set { Set(value); }
        }
        #endregion

        #region Methods


        private void OnFindOptimumTipAngles()
        {
            if (OptimizeWizardService.Instance.IsRaiseEvent)
                OptimizeWizardService.Instance.FindOptimumTipAngleEvent();
        }

        /// <summary>
        /// The apply event is raised only when events are enabled, but assigning mode is left
        /// either way.
        /// </summary>
        private void OnApplyTipAngles()
        {
            if (OptimizeWizardService.Instance.IsRaiseEvent)
                OptimizeWizardService.Instance.ApplyTipAngleEvent();
            OnCancelTipAngles();
        }
        /// <summary>
        /// Setting SelectedFeature to null runs its setter, which also cancels calibration if it is
        /// active.
        /// </summary>
        private void OnCancelTipAngles()
        {
            SelectedFeature = null;
            IsAssigningTip = false;
        }

        private void OnCancelCalibrateTip()
        {
            SelectedTip = null;
            IsCalibratingTip = false;
        }

        /// <summary>
        /// Does nothing unless events are enabled. It leaves calibrating mode but keeps
        /// SelectedTip, and marks the probe dialog open, which blocks CanFinish. In this class only
        /// the constructor sets IsProbeDialogOpen back to false.
        /// </summary>
        private void OnCalibrateTip()
        {
            if (OptimizeWizardService.Instance.IsRaiseEvent)
            {
                IsCalibratingTip = false;
                IsProbeDialogOpen = true;
                OptimizeWizardService.Instance.CalibrateTipEvent();
            }
        }

        /// <summary>
        /// "0.##" prints at most two decimals and drops trailing zeros, using the current culture's
        /// decimal separator. For example, A=45, B=-90.5 and C=0 give "T1A45B-90.5", or
        /// "T1A45B-90.5C0" when CAngleDefined is true.
        /// </summary>
        private void formatTipName()
        {
            String tipPrefix = String.Format("T1");
            String aAngle = String.Format("A{0:0.##}", TipAValue);
            String bAngle = String.Format("B{0:0.##}", TipBValue);
            String cAngle = String.Format("C{0:0.##}", TipCValue);

            if (CAngleDefined)
                TipName = tipPrefix + aAngle + bAngle + cAngle;
            else
                TipName = tipPrefix + aAngle + bAngle;
        }
        #endregion

        #region Data structure
        /// <summary>
        /// Nested types shadow OptimizeWizard.Core.Feature inside this class, which is why the core
        /// enum is written with its full name.
        /// </summary>
        public class Feature : NotifyPropertyViewModel
        {
            public String Name
            {
                get { return Get<String>(); }
                set { Set(value); }
            }
            public ProbeTip ProbeTip
            {
                get { return Get<ProbeTip>(); }
                set { Set(value); }
            }
            public OptimizeWizard.Core.Feature.FeatureTypeEnum FeatureType
            {
                get { return Get<OptimizeWizard.Core.Feature.FeatureTypeEnum>(); }
                set { Set(value); }
            }
        }
        public class ProbeTip : NotifyPropertyViewModel
        {
            public String Name
            {
                get { return Get<String>(); }
                set { Set(value); }
            }
            public Boolean IsNew
            {
                get { return Get<Boolean>(); }
                set { Set(value); }
            }
            public Boolean IsCalibrated
            {
                get { return Get<Boolean>(); }
                set { Set(value); }
            }
            public Int32 Number
            {
                get { return Get<Int32>(); }
                set { Set(value); }
            }
            /// <summary>
            /// Whole-number angles, unlike the Double TipAValue, TipBValue and TipCValue of the
            /// view model.
            /// </summary>
            public Int32 A
            {
                get { return Get<Int32>(); }
                set { Set(value); }
            }
            public Int32 B
            {
                get { return Get<Int32>(); }
                set { Set(value); }
            }
            public Int32 C
            {
                get { return Get<Int32>(); }
                set { Set(value); }
            }
        }
        #endregion

         #region Contrutor
         /// <summary>
         /// The collections must exist before any of the public add, remove or clear methods run,
         /// because those methods use them without null checks.
         /// </summary>
         public AddTipsViewModel()
         {
            FindOptimumTipAngles = new RelayCommand(OnFindOptimumTipAngles);
            ApplyTipAngles = new RelayCommand(OnApplyTipAngles);
            CancelTipAngles = new RelayCommand(OnCancelTipAngles);
            CalibrateTip = new RelayCommand(OnCalibrateTip);
            CancelCalibrateTip = new RelayCommand(OnCancelCalibrateTip);

            ProbeTips = new ObservableCollection<ProbeTip>();
            Features = new ObservableCollection<Feature>();

            UnmeasurableFeaturesCount = 0;
            TotalTipsCount = 0;

            IsProbeDialogOpen = false;
         }
        #endregion


        #region Methods

        /// <summary>
        /// Clearing both selections also clears both mode flags. SelectedFeature = null cancels
        /// calibration if it is active, then SelectedTip = null cancels assigning if it is active.
        /// </summary>
        public void clearAll()
        {
            Features.Clear();
            ProbeTips.Clear();

            SelectedFeature = null;
            SelectedTip = null;

            UnmeasurableFeaturesCount = 0;
            TotalTipsCount = 0;
        }

        /// <summary>
        /// Names are not checked for duplicates, so the same name can be added twice. The count
        /// always equals the list length, and any assignment in progress is cancelled.
        /// </summary>
        public void addFeature(String name, OptimizeWizard.Core.Feature.FeatureTypeEnum type)
        {
            Feature feature = new Feature() { Name = name, ProbeTip = null , FeatureType = type};

            Features.Add(feature);

            UnmeasurableFeaturesCount = Features.Count;
            OnCancelTipAngles();
        }

        /// <summary>
        /// Names are matched with ordinal string equality. An existing tip is left untouched even
        /// if isNew differs, and only a real addition cancels calibration.
        /// </summary>
        public void addTip(String name, Boolean isNew)
        {
            ProbeTip probe = ProbeTips.FirstOrDefault(i_Probe => i_Probe.Name == name);
                
            if (probe == null)
            {
                probe = new ProbeTip() { Name = name, IsCalibrated = false, IsNew = isNew };
                ProbeTips.Add(probe);
                TotalTipsCount = ProbeTips.Count;
                OnCancelCalibrateTip();
            }
        }

        /// <summary>
        /// Removes only tips. Features and their counts are kept.
        /// </summary>
        public void resetTips()
        {
            ProbeTips.Clear();
            TotalTipsCount = ProbeTips.Count;

            OnCancelCalibrateTip();
        }

        public void removeFeature(String name)
        {
            // Reverse() is the LINQ version, which copies the sequence first, so removing items
            // inside the loop does not modify the collection being enumerated. Every feature with
            // the name is removed. If none matches, the selection is still cleared.
            foreach (Feature feature in Features.Reverse().Where(i_Feature => i_Feature.Name == name))
                Features.Remove(feature);

            UnmeasurableFeaturesCount = Features.Count;
            SelectedFeature = null;
            // The selection is cleared directly here. Because SelectedFeature's setter never
            // resets IsAssigningTip, the flag is reset separately.
            IsAssigningTip = false;
        }
        #endregion

        #region --IViewModel --
        public override void Load()
        {

        }

        public override void UnLoad()
        {

        }

        #endregion

        #region --IWorkflowStepViewModel --
        public void StepInit()
        {

        }

        /// <summary>
        /// Leaving or finishing the step empties all lists, selections and counts, so the next
        /// visit starts blank.
        /// </summary>
        public void StepLeave()
        {
            clearAll();
        }

        public void StepDone()
        {
            clearAll();
        }

        public void Wire(Garrolor.Workflow.Control.Interfaces.IWorkflowContainer i_WorkflowContainer)
        {
            WorkflowContainer = i_WorkflowContainer;
        }

        /// <summary>
        /// Back and Next are always refused, so Finish is the only way out of this step.
        /// </summary>
        public Boolean CanGoBack()
        {
            return false;
        }

        public Boolean CanGoNext()
        {
            return false;
        }

        public Boolean CanFinish()
        {
            return !IsProbeDialogOpen;
        }
        #endregion


    }
}

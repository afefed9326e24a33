using System;
using System.Windows;
using System.Windows.Forms;
using Cannoli.v5_0.Base.ViewModels;
using Cannoli.v5_0.Base.ViewModels.Raw;
using PcDmisShared;
using PcDmisShared.Commands;
using ViewModelBase = PcDmisShared.ViewModelBase;
using RelayCommand = PcDmisShared.Commands.RelayCommand;
using System.Collections.ObjectModel;

namespace PcDmisViewModels
{
    public partial class OCRWidgetViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        #region ParameterField
        /// <summary>
        /// One parameter row of the wizard; its buttons forward to the parent view model and do
        /// nothing while the parent reports it cannot close.
        /// </summary>
        public class ParameterField : ViewModelBase
        {
            public class Step
            {
                public Step()
                {

                }
                public String Name
                {
                    get { return name; }
                    set { name = value; }
                }

                public bool Active
                {
                    get { return active; }
                    set { active = value; }
                }
                private String name;
                private bool active;
            }

            /// <summary>
            /// With no parent, or when canClose is false, the command does nothing and gives no
            /// feedback.
            /// </summary>
            private void onDone()
            {
#if NATIVE_HOST // left out: canClose and the step requests are answered by the host's native OCR logic
                if (parentViewModel != null && parentViewModel.canClose())
                {
                    parentViewModel.applyFeaturesToCurrentDimension();
                }
#endif
            }

            private void onCancel()
            {
#if NATIVE_HOST // left out: canClose and the step requests are answered by the host's native OCR logic
                if (parentViewModel != null && parentViewModel.canClose())
                {
                    parentViewModel.removeFeaturesFromCurrentSelection();
                }
#endif
            }

            private void onBack()
            {
#if NATIVE_HOST // left out: canClose and the step requests are answered by the host's native OCR logic
                if (parentViewModel != null && parentViewModel.canClose())
                {
                    parentViewModel.backToPreviousStep();
                }
#endif
            }

            private void onSkip()
            {
#if NATIVE_HOST // left out: canClose and the step requests are answered by the host's native OCR logic
                if (parentViewModel != null && parentViewModel.canClose())
                {
                    parentViewModel.skipToNextStep();
                }
#endif
            }

            public ParameterField(OCRWidgetViewModel mainViewModel)
            {
                parentViewModel = mainViewModel;
                doneCommand = new RelayCommand(onDone);
                cancelCommand = new RelayCommand(onCancel);
                backCommand = new RelayCommand(onBack);
                skipCommand = new RelayCommand(onSkip);
            }

            /// <summary>
            /// Two fields match on name and checked state only; step counts and button states are
            /// ignored. A null argument throws.
            /// </summary>
            public bool isSameField(ParameterField _field)
            {
                if ((ParamName == _field.ParamName) && (ParamCheck == _field.ParamCheck))
                {
                    return true;
                }
                return false;
            }

            /// <summary>
            /// Built fresh on each read and never notified, so bindings see new steps only when
            /// they read the property again.
            /// </summary>
            public System.Collections.ObjectModel.Collection<Step> ActiveSteps
            {
                get
                {
                    System.Collections.ObjectModel.Collection<Step> _steps = new System.Collections.ObjectModel.Collection<Step>();

                    // Yields an empty list when stepsSize is zero or negative. Step names stay
                    // unset.
                    if (stepsSize != 0)
                    {
                        for (var i = 0; i < stepsSize; i++)
                        {
                            Step step = new Step();

                            // At most one step is active; an index outside 0..stepsSize-1 leaves
                            // all inactive. Example: size 3, index 1 gives false, true, false.
                            if (i == stepActiveIndex)
                            {
                                step.Active = true;
                            }
                            else
                            {
                                step.Active = false;
                            }
                            _steps.Add(step);
                        }
                    }

                    return _steps;
                }
            }

            /// <summary>
            /// Changing StepsSize or StepActiveIndex raises no notification, so ActiveSteps is not
            /// re-read on its own.
            /// </summary>
            public int StepsSize
            {
                get { return stepsSize; }
                set { stepsSize = value; }
            }

            public int StepActiveIndex
            {
                get { return stepActiveIndex; }
                set { stepActiveIndex = value; }
            }

            public String ParamName
            {
                get { return paramName; }
                set
                {
                    paramName = value;
                    RaisePropertyChanged("ParamName");
                }
            }
            public bool ParamCheck
            {
                get { return paramCheck; }
                set
                {
                    paramCheck = value;
                    RaisePropertyChanged("ParamCheck");
                }
            }

            public bool ParamInProgress
            {
                get { return paramInProgress; }
                set
                {
                    paramInProgress = value;
                    RaisePropertyChanged("ParamInProgress");
                }
            }

            public bool CancelButtonEnabled
            {
                get { return cancelButtonEnabled; }
                set
                {
                    cancelButtonEnabled = value;
                    RaisePropertyChanged("CancelButtonEnabled");
                }
            }

            public bool CancelButtonVisible
            {
                get { return cancelButtonVisible; }
                set
                {
                    cancelButtonVisible = value;
                    RaisePropertyChanged("CancelButtonVisible");
                }
            }

            public bool SkipButtonVisible
            {
                get { return skipButtonVisible; }
                set
                {
                    skipButtonVisible = value;
                    RaisePropertyChanged("SkipButtonVisible");
                }
            }

            public bool DoneButtonEnabled
            {
                get { return doneButtonEnabled; }
                set
                {
                    doneButtonEnabled = value;
                    RaisePropertyChanged("DoneButtonEnabled");
                }
            }

            public bool BackButtonEnabled
            {
                get { return backButtonEnabled; }
                set
                {
                    backButtonEnabled = value;
                    RaisePropertyChanged("BackButtonEnabled");
                }
            }

            public virtual RelayCommand DoneCommand
            {
                get { return this.doneCommand; }
            }
            public virtual RelayCommand CancelCommand
            {
                get { return this.cancelCommand; }
            }
            public virtual RelayCommand BackCommand
            {
                get { return this.backCommand; }
            }
            public virtual RelayCommand SkipStepCommand
            {
                get { return this.skipCommand; }
            }

            private String paramName;
            private bool paramCheck;
            private bool paramInProgress;
            private bool cancelButtonEnabled;
            private bool cancelButtonVisible;
            private bool doneButtonEnabled;
            private bool backButtonEnabled;

            private int stepsSize;
            private int stepActiveIndex;
            private bool skipButtonVisible;

            private RelayCommand doneCommand;
            private RelayCommand cancelCommand;
            private RelayCommand backCommand;
            private RelayCommand skipCommand;
            protected OCRWidgetViewModel parentViewModel;
        }
        #endregion

        public virtual Action CloseWindow
        {
            get; set;
        }

        public virtual unsafe Presentation.PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (Presentation.PcDmisPresentationLayerBase*)nativeLayer.GetNativePointer();
        }

        /// <summary>
        /// Window-message hook that handles no messages; it always returns zero.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        private readonly OcrWidgetNativeHandle nativeLayer;
        
        public virtual RelayCommand CancelCommand
        {
            get { return this.cancelCommand; }
        }
        public virtual RelayCommand SkipCommand
        {
            get { return this.skipCommand; }
        }
        public virtual RelayCommand BackCommand
        {
            get { return this.backCommand; }
        }
        public virtual RelayCommand ApplyCommand
        {
            get { return this.applyCommand; }
        }
        public virtual RelayCommand PauseCommand
        {
            get { return this.pauseCommand; }
        }
        public virtual RelayCommand ResumeCommand
        {
            get { return this.resumeCommand; }
        }
        /// <summary>
        /// Always returns null, and assignments are ignored.
        /// </summary>
        public ParameterField SelectedParameter
        {
            get
            {
                return null;
            }
            set
            {
                
            }
        }

        public bool ButtonChecked
        {
            get { return this.buttonChecked; }
            set
            {
                this.buttonChecked = value;
                RaisePropertyChanged("ButtonChecked");
            }
        }
        /// <summary>
        /// Setter accepts the value and discards it.
        /// </summary>
        public bool PauseButtonEnabled
        {
            set
            {                
            }
        }
        public bool NotPausedProcess
        {
            set
            {                
            }
        }
        /// <summary>
        /// The setter ignores its value and always stores false, then notifies.
        /// </summary>
        public bool PropertiesButtonEnabled
        {
            get { return propertiesButtonEnabled; }
            set
            {
                propertiesButtonEnabled = false;
                RaisePropertyChanged("PropertiesButtonEnabled");
            }
        }
        /// <summary>
        /// The setter ignores its value and always stores true.
        /// </summary>
        public bool ParameterListVisible
        {
            get { return parameterListVisible; }
            set
            {
                parameterListVisible = true;
                RaisePropertyChanged("ParameterListVisible");
            }
        }

        /// <summary>
        /// Throws if CloseWindow has not been assigned.
        /// </summary>
        private void onClose()
        {
            CloseWindow();
        }

        public void DisposeManagedResources()
        {
        }

        /// <summary>
        /// Same release order as the preview model: managed resources, then the registration, then
        /// the native handle.
        /// </summary>
        protected virtual void Dispose(bool bDisposing)
        {
            if (bDisposing)
            {
                try
                {
                    DisposeManagedResources();
                }
                finally
                {
                    try
                    {
                        propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                        nativeLayer.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// KeepAlive keeps this object reachable until Dispose has finished with the native handle.
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }

        private readonly NativePropertyChangedContainer propertyChangedRegister;

        private RelayCommand cancelCommand;
        private RelayCommand skipCommand;
        private RelayCommand backCommand;
        private RelayCommand applyCommand;
        private RelayCommand pauseCommand;
        private RelayCommand resumeCommand;
        private bool parameterListVisible;
        private bool buttonChecked;
        private bool propertiesButtonEnabled;
    }
}

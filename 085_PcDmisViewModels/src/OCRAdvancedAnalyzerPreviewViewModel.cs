using System;
using System.Collections.ObjectModel;
using PcDmisShared;
using PcDmisShared.Commands;
using Cannoli.v5_0.Base.ViewModels;
using Cannoli.v5_0.Base.ViewModels.Raw;
using ViewModelBase = PcDmisShared.ViewModelBase;
using RelayCommand = PcDmisShared.Commands.RelayCommand;

namespace PcDmisViewModels
{
    public partial class OCRAdvancedAnalyzerPreviewViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        /// <summary>
        /// Wizard step shown in the preview; only StepActive raises change notification, so a
        /// renamed step is not picked up by bindings already showing it.
        /// </summary>
        public class Step : ViewModelBase
        {
            public Step()
            {

            }
            public String StepName
            {
                get { return name; }
                set { name = value; }
            }

            public bool StepActive
            {
                get { return active; }
                set
                {
                    active = value;
                    RaisePropertyChanged("StepActive");
                }
            }
            private String name;
            private bool active;
        }

        public virtual Action CloseWindow
        {
            get; set;
        }

        /// <summary>
        /// Returns the handle's raw pointer without a disposed check, so after Dispose the result
        /// must not be used.
        /// </summary>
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
        private readonly OcrAdvancedAnalyzerNativeHandle nativeLayer;

        public virtual RelayCommand CancelCommand
        {
            get { return this.cancelCommand; }
        }
        public virtual RelayCommand OkCommand
        {
            get { return this.okCommand; }
        }
        public virtual RelayCommand GoForwardCommand
        {
            get { return this.goForwardCommand; }
        }
        public virtual RelayCommand GoBackCommand
        {
            get { return this.goBackCommand; }
        }
        public virtual RelayCommand ProcessAllCommand
        {
            get { return this.processAllCommand; }
        }


        /// <summary>
        /// Write-only: the name is stored for this class's own use and raises no notification.
        /// </summary>
        public String PreviewFileFullName
        {
            set
            {
                if (previewFileFullName != value)
                    previewFileFullName = value;
            }
        }

        /// <summary>
        /// Index of the component being processed; notifies only when the value actually changes,
        /// so setting the same index twice raises one event.
        /// </summary>
        public int ProcessingComponentIndex
        {
            get { return this.processingComponentIndex; }
            set
            {
                if (value != this.processingComponentIndex)
                {
                    this.processingComponentIndex = value;
                    RaisePropertyChanged("ProcessingComponentIndex");
                }
            }
        }

        public int CurrentPageIndex
        {
            get { return this.currentPageIndex; }
            set
            {
                if (value != this.currentPageIndex)
                {
                    this.currentPageIndex = value;
                    RaisePropertyChanged("CurrentPageIndex");
                }
            }
        }
        /// <summary>
        /// Unlike the index properties, these always raise PropertyChanged, even when the value is
        /// unchanged.
        /// </summary>
        public bool ForthPagesAvailable
        {
            get { return this.forthPagesAvailable; }
            set
            {
                this.forthPagesAvailable = value;
                RaisePropertyChanged("ForthPagesAvailable");
            }
        }

        public bool BackPagesAvailable
        {
            get { return this.backPagesAvailable; }
            set
            {
                this.backPagesAvailable = value;
                RaisePropertyChanged("BackPagesAvailable");
            }
        }

        /// <summary>
        /// Write-only; bindings read the backing field pagesSteps after the notification.
        /// </summary>
        public ObservableCollection<Step> ActiveSteps
        {
            set
            {
                pagesSteps = value;
                RaisePropertyChanged("ActiveSteps");
            }
        }

        public ObservableCollection<OCRComponent> Components
        {
            get
            {
                return components;
            }
            set
            {
                components = value;
                RaisePropertyChanged("Components");
            }
        }

        /// <summary>
        /// Reloads the list through getComponents, which may replace the collection and raise
        /// Components.
        /// </summary>
        public void resetComponents()
        {
#if NATIVE_HOST // left out: the components come from the host's native analyzer
            getComponents();
#endif
        }

        private void onCancel()
        {
            canceled = true;
        }

        private void onOk()
        {
            canceled = false;
        }

        /// <summary>
        /// An index of -1 means no component and is ignored; any other index outside 0..Count-1 is
        /// skipped silently.
        /// </summary>
        private void updateToleranceStatus(int index, int status)
        {
            if (index != -1)
            {
                int count = components.Count;
                if (count > 0 && index < count && index >= 0)
                {
                    OCRComponent component = components[index];
                    component.Status = status;
                    // Writing the element back raises a Replace event, so the row refreshes even
                    // if OCRComponent raises no change itself.
                    components[index] = component;
                }
            }
        }

        /// <summary>
        /// Clears the processing status 10 back to 0 on every component; other status values are
        /// kept.
        /// </summary>
        private void removeAnyToleranceProcessingStatus()
        {
            if (components != null)
            {
                for (int i = 0; i < components.Count; i++)
                {
                    OCRComponent component = components[i];
                    if (component.Status == 10)
                    {
                        component.Status = 0;
                    }
                    // Every element is reassigned, so each one raises a Replace event, changed or
                    // not.
                    components[i] = component;
                }
            }
        }

        public void DisposeManagedResources()
        {
        }

        /// <summary>
        /// Nested finally blocks make sure the property-change registration and the native handle
        /// are both released even if an earlier step throws.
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
                        // Runs last so the registration is torn down before the native object it
                        // may refer to is released.
                        nativeLayer.Dispose();
                    }
                }
            }
        }
              
        public sealed override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }

        public System.Collections.ObjectModel.ObservableCollection<OCRAdvancedAnalyzerPreviewViewModel.Step> pagesSteps;
        public System.Collections.ObjectModel.ObservableCollection<OCRComponent> components;

        private readonly NativePropertyChangedContainer propertyChangedRegister;

        private RelayCommand cancelCommand;
        private RelayCommand okCommand;
        private RelayCommand goBackCommand;
        private RelayCommand goForwardCommand;
        private RelayCommand processAllCommand;
        private bool buttonChecked;
        private int processingComponentIndex;
        private int currentPageIndex;
        private bool forthPagesAvailable;
        private bool backPagesAvailable;
        private String previewFileFullName;
        private bool canceled;
    }
}

/*
 * Backs a results window with OK and Cancel commands and a nested ParameterField row type. Each
 * ParameterField keeps a reference to the owning view model. It raises a change notification on
 * every assignment to any of its six properties, named after the public property. The window
 * message hook always returns zero without reading its arguments. Dispose releases managed
 * resources, then the property-change registration, then the native results container, with each
 * step guarded by finally.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;

namespace PcDmisViewModels
{
    public class AutoInsertMovesOmplResultsViewModel : ViewModelBase, IPcDmisViewModelWithHook
    {

        #region Private Members

        readonly AutoInsertMovesOmplResultsNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        RelayCommand cancelCommand;

        RelayCommand okCommand;
        #endregion

        #region Public Interface
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            // GetPointer performs no disposal check, so this returns the stored pointer even after
            // Dispose.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetPointer();
        }

        /// <summary>
        /// Ignores msg, wParam and lParam. KeepAlive keeps this object reachable until the return.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }

        public virtual RelayCommand CancelCommand
        {
            get { return this.cancelCommand; }
        }

        public virtual RelayCommand OkCommand
        {
            get { return this.okCommand; }
        }
        #endregion

        public virtual Action CloseWindow { get; set; }




        /// <summary>
        /// One bindable row of results. Every setter assigns and notifies unconditionally, so
        /// writing an unchanged value still raises PropertyChanged.
        /// </summary>
        public class ParameterField : ViewModelBase
        {
            string queryName;
            string statusMessage;
            string detailedStatusMessage;
            int type;
            bool skippedByuser;
            bool tooltipServiceEnabled;
            /// <summary>
            /// Protected, so derived row types can reach the owning view model passed to the
            /// constructor.
            /// </summary>
            protected AutoInsertMovesOmplResultsViewModel parentViewModel;


            public ParameterField(AutoInsertMovesOmplResultsViewModel mainViewModel)
            {
                this.parentViewModel = mainViewModel;
            }


            public string QueryName
            {
                get
                {
                    return this.queryName;
                }
                set
                {
                    this.queryName = value;
                    RaisePropertyChanged("QueryName");
                }
            }

            public string StatusMessage
            {
                get
                {
                    return this.statusMessage;
                }
                set
                {
                    this.statusMessage = value;
                    RaisePropertyChanged("StatusMessage");
                }
            }

            public string DetailedStatusMessage
            {
                get
                {
                    return this.detailedStatusMessage;
                }
                set
                {
                    this.detailedStatusMessage = value;
                    RaisePropertyChanged("DetailedStatusMessage");
                }
            }

            /// <summary>
            /// Plain int with no range check; any value is stored and announced.
            /// </summary>
            public int Type
            {
                get
                {
                    return this.type;
                }
                set
                {
                    this.type = value;
                    RaisePropertyChanged("Type");
                }
            }

            /// <summary>
            /// Raises the property name SkippedByUser rather than the field spelling, since
            /// bindings match on the property name.
            /// </summary>
            public bool SkippedByUser
            {
                get
                {
                    return this.skippedByuser;
                }
                set
                {
                    this.skippedByuser = value;
                    RaisePropertyChanged("SkippedByUser");
                }
            }

            /// <summary>
            /// Backed by tooltipServiceEnabled, but announced as TooltipEnabled so bindings to the
            /// property update.
            /// </summary>
            public bool TooltipEnabled
            {
                get
                {
                    return this.tooltipServiceEnabled;
                }
                set
                {
                    this.tooltipServiceEnabled = value;
                    RaisePropertyChanged("TooltipEnabled");
                }
            }
        }

        private void onDelete()
        {
        }

        public void ReleaseManagedResources()
        {
        }

        /// <summary>
        /// The nested finally blocks make nativeLayer.Dispose run even if the property-change
        /// registration throws while releasing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                try
                {
                    ReleaseManagedResources();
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
        /// Only Dispose(bool) can be overridden. KeepAlive holds the object until the releases
        /// above finish.
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(disposing: true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}

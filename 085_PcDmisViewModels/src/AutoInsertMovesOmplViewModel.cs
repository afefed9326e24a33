/*
 * Backs a window with OK and Cancel commands, a close callback and a starting/ending feature
 * switch, over a native OMPL logic pointer. The switch is write-only and announces a change only
 * when the value really changes. The window message hook always returns zero. Dispose releases
 * managed resources, then the property-change registration, then the native container, each
 * guarded by finally.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;

namespace PcDmisViewModels
{
    public class AutoInsertMovesOmplViewModel : ViewModelBase, IPcDmisViewModelWithHook
    {
        #region Private Members

        readonly AutoInsertMovesOmplNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        RelayCommand cancelCommand;

        RelayCommand okCommand;
        public virtual Action CloseWindow { get; set; }
        /// <summary>
        /// Starts false; the setter compares against it to suppress repeated notifications.
        /// </summary>
        private bool enableStartingEndingFeature;

        #endregion

        #region Public Interface
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetPointer();
        }

        /// <summary>
        /// Reads none of its arguments. KeepAlive keeps this object reachable until the method
        /// returns.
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
        /// <summary>
        /// There is no getter, so a binding can push values in but cannot read them back. Assigning
        /// the current value returns early, so setting true twice raises one notification.
        /// </summary>
        public bool EnableStartingEndingFeature
        {
            set
            {
                if (value == this.enableStartingEndingFeature)
                    return;
                this.enableStartingEndingFeature = value;
                this.RaisePropertyChanged("EnableStartingEndingFeature");              
            }
           
        }

        public void ReleaseManagedResources()
        {
        }

        /// <summary>
        /// The nested finally blocks ensure the native container is disposed even when an earlier
        /// release throws.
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
        /// Sealed against overriding; subclasses hook cleanup through Dispose(bool). KeepAlive
        /// holds the object until the releases above return.
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(disposing: true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}

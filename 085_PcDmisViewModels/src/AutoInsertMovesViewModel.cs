/*
 * Backs a modal window with OK and Cancel commands over a native auto-insert-moves logic pointer.
 * It implements both the message-hook and the modal interfaces. ModalResult is a plain property
 * that the close path or caller can set and read. The hook always returns zero without handling
 * any message. Dispose releases managed resources, then the property-change registration, then the
 * native container, each guarded by finally.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;

namespace PcDmisViewModels
{
    public class AutoInsertMovesViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel
    {
        #region Private Members

        readonly AutoInsertMovesNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        RelayCommand cancelCommand;

        RelayCommand okCommand;
        public virtual Action CloseWindow { get; set; }
        #endregion

        #region Public Interface
        /// <summary>
        /// GetPointer skips the disposal check, so this can return the stored pointer after
        /// Dispose.
        /// </summary>
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetPointer();
        }

        /// <summary>
        /// Reads none of msg, wParam or lParam.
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
        /// Auto-property with no notification, so a binding will not see changes made after it
        /// reads.
        /// </summary>
        public virtual bool ModalResult { get; set; }


        public void ReleaseManagedResources()
        {
        }

        /// <summary>
        /// The finally blocks make the native container release run even if an earlier release
        /// throws.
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


      

        public sealed override void Dispose()
        {
            Dispose(disposing: true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}

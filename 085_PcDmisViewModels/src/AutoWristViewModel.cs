/*
 * Backs a modal auto-wrist window with OK and Cancel commands, a close callback and fixed spinner
 * settings. It wraps a native logic pointer that getPresentationBase exposes as the shared base
 * type. The message hook always returns zero. Dispose releases managed resources, then the
 * property-change registration, then the native container, each step running even if the one
 * before throws.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;

namespace PcDmisViewModels
{
    public class AutoWristViewModel : ViewModelBase, IPcDmisViewModelWithHook
    {
        #region Private Members

        readonly AutoWristNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        RelayCommand cancelCommand;

        RelayCommand okCommand;

        public virtual Action CloseWindow { get; set; }
        #endregion

        #region Public Interface
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetPointer();
        }

        /// <summary>
        /// Ignores its arguments. KeepAlive keeps this object reachable until the return.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        /// <summary>
        /// Plain auto-property with no change notification.
        /// </summary>
        public virtual bool ModalResult { get; set; }
        public virtual RelayCommand CancelCommand
        {
            get { return this.cancelCommand; }
        }

        public virtual RelayCommand OkCommand
        {
            get { return this.okCommand; }
        }

        /// <summary>
        /// Expression-bodied, so every read returns 1 and no notification is ever needed.
        /// </summary>
        public int MinimumNumberOfTipsValue => 1;

        /// <summary>
        /// Fixed step of 1; typed double while MinimumNumberOfTipsValue is int.
        /// </summary>
        public double SpinnerTipIdStep => 1;
        #endregion

        public void onWindowLoaded()
        {
        }

        public void ReleaseManagedResources()
        {
        }

        /// <summary>
        /// The nested finally blocks make nativeLayer.Dispose run even if an earlier release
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

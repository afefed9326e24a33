/*
 * Gives a view OK, Cancel and DeleteSelection commands and a window-close callback. It wraps a
 * native presentation-logic pointer that getPresentationBase hands out as the shared base type.
 * The window message hook handles nothing and always returns zero. Dispose releases managed
 * resources, then the property-change registration, then the native container, and each step runs
 * even if the one before it throws.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;

namespace PcDmisViewModels
{
    public class AssociateCadElementsViewModel : ViewModelBase, IPcDmisViewModelWithHook
    {
        #region Private Members

        readonly AssociateCadElementsNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        RelayCommand cancelCommand;

        RelayCommand okCommand;

        RelayCommand deleteSelection;
        public virtual Action CloseWindow { get; set; }
        #endregion

        #region Public Interface
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            // The pointer comes from GetPointer, which does not check disposal, so no exception is
            // raised after Dispose.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetPointer();
        }

        /// <summary>
        /// Reads none of msg, wParam or lParam. KeepAlive keeps this object reachable until the
        /// method returns.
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
        public virtual RelayCommand DeleteSelection
        {
            get { return this.deleteSelection; }
        }
        #endregion

        public void ReleaseManagedResources()
        {
        }

        /// <summary>
        /// The nested finally blocks ensure nativeLayer.Dispose runs even when releasing the
        /// property-change registration throws.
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

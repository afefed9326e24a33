/*
 * Backs a modal dialog that exposes two commands, set-value and cancel, over a native presentation
 * object held by an owning container. The window host reads CloseWindow and ModalResult and routes
 * window messages through hwndSourceHook. getPresentationBase hands the wrapped native pointer to
 * callers as the shared presentation base type. Dispose tears down three things in order: managed
 * resources, the property-change registration, then the native container.
 */
using Presentation;
using PcDmisShared;
using PcDmisShared.Commands;
using System;
using System.Runtime.ExceptionServices;
using System.Windows.Interop;
using PcDmisShared.Properties;

namespace PcDmisViewModels.RGHSensorAngleOffsets
{
    public partial class RGHSensorAngleOffsetsViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel
    {
        #region Fields
        /// <summary>
        /// Command bound to the dialog's cancel action; the view reaches it only through the
        /// read-only CancelCommand property.
        /// </summary>
        RelayCommand cancelCommand;
        RelayCommand setValueCommand;

        /// <summary>
        /// Delegate supplied by the hosting window so the view model can close it; stored and
        /// returned without any change notification.
        /// </summary>
        private Action closeWindow;
        /// <summary>
        /// Result the host reads after the modal dialog closes; plain storage, so setting it raises
        /// no PropertyChanged.
        /// </summary>
        private Boolean modalResult;

        /// <summary>
        /// Disposed by Dispose(bool) before the native container, so property-change callbacks are
        /// detached before the native object goes away.
        /// </summary>
        private readonly NativePropertyChangedContainer propertyChangedRegister;

        private readonly RghSensorAngleOffsetsNativeContainer nativeLayer;

        #endregion
        // --------------------------------------------------------------------------------
        #region Methods
        public virtual Action CloseWindow
        {
            get
            {
                return this.closeWindow;
            }

            set
            {
                this.closeWindow = value;
            }
        }

        public virtual Boolean ModalResult
        {
            get
            {
                return this.modalResult;
            }

            set
            {
                this.modalResult = value;
            }
        }

        /// <summary>
        /// Uses the container's unchecked getter, so no ObjectDisposedException is raised here even
        /// once the container reports itself disposed. The cast treats the native interface pointer
        /// as the common presentation base.
        /// </summary>
        public unsafe virtual PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }
        #endregion
        // --------------------------------------------------------------------------------
        #region Properties

        public RelayCommand SetValueCommand
        {
            get
            {
                return this.setValueCommand;
            }
        }

        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        /// <summary>
        /// Handles no message itself: every msg, wParam and lParam combination yields a zero
        /// result.
        /// </summary>
        public virtual IntPtr hwndSourceHook(Int32 msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr hresult = new IntPtr(0);

            return hresult;
        }

        #endregion
    }

    public partial class RGHSensorAngleOffsetsViewModel
    {
        // -------------------------------------------------------------------------------- 
        #region Finalizers
        public void ReleaseManagedResources()
        {
        }

        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool disposing)
        {
            // Each cleanup step sits in the finally of the step before it. A throw from
            // ReleaseManagedResources or from the registration still lets the native container be
            // disposed, and the exception propagates after the remaining steps run.
            if (disposing)
            {
                try
                {
                    this.ReleaseManagedResources();
                }
                finally
                {
                    try
                    {
                        this.propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                        try
                        {
                            this.nativeLayer.Dispose();
                        }
                        finally
                        {
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sealed, so subclasses change cleanup only through Dispose(bool). SuppressFinalize stops
        /// finalization after explicit cleanup, and KeepAlive keeps this object reachable until the
        /// native teardown above has returned.
        /// </summary>
        public override sealed void Dispose()
        {
            this.Dispose(true);

            GC.SuppressFinalize(this);

            GC.KeepAlive(this);
        }

        #endregion
    }
}

/*
 * Wraps a native cross-section floating-bar presentation-logic pointer in a disposable container
 * and exposes it to a view model that a view binds to for its commands, toggle properties and
 * close action. The view model owns one container and one property-changed register. Disposing the
 * view model releases its own resources, then the register, then the container. On the normal
 * dispose path the container hands the pointer to DeleteNativePointer at most once. Cancelling
 * goes through onCancel and onClose to the CloseWindow delegate, so the view must assign that
 * delegate before any cancel can run.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;

namespace PcDmisViewModels
{
    public sealed partial class CrossSectionNativeContainer : IDisposable
    {
        /// <summary>
        /// Raw native pointer supplied by the constructor. If it is null, IsDisposed reports true
        /// from the start, so the guarded accessor and TryNotDisposed throw before any release
        /// happens.
        /// </summary>
        private unsafe Presentation.ICrossSectionFloatingBarPresentationLogic* nativePointer;
        /// <summary>
        /// Declared volatile so that a write on one thread is seen by reads on another. ReleaseOnce
        /// sets it before deleting the pointer.
        /// </summary>
        private volatile bool isDisposed;
        public unsafe CrossSectionNativeContainer(Presentation.ICrossSectionFloatingBarPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
        }

        /// <summary>
        /// The flag is set before DeleteNativePointer runs, so a second Dispose(true) finds it set
        /// and skips the delete. For example, calling Dispose() twice deletes the pointer once.
        /// </summary>
        private void ReleaseOnce()
        {
            if (!isDisposed)
            {
                isDisposed = true;
                DeleteNativePointer();
            }
        }

        /// <summary>
        /// Guarded accessor: it throws ObjectDisposedException once the flag is set or when the
        /// pointer is null, and otherwise returns the pointer for member calls. The exception
        /// message names a generic container type, not this class.
        /// </summary>
        [SpecialName]
        public unsafe Presentation.ICrossSectionFloatingBarPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return nativePointer;
        }

        /// <summary>
        /// Marshalled as a one-byte bool. Returns true when either the flag is set or the pointer
        /// is null.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public unsafe bool IsDisposed()
        {
            return isDisposed || nativePointer == null;
        }

        /// <summary>
        /// Runs the same check as op_MemberSelection but returns nothing, so callers can fail early
        /// before touching the native side.
        /// </summary>
        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        /// <summary>
        /// Unlike op_MemberSelection, this returns the field with no disposal check, so the result
        /// can be null.
        /// </summary>
        public unsafe Presentation.ICrossSectionFloatingBarPresentationLogic* GetCrossSectionPointer()
        {
            return nativePointer;
        }

        /// <summary>
        /// With disposing true, the release goes through the once-only guard in ReleaseOnce. With
        /// disposing false, it calls DeleteNativePointer directly and leaves the flag as it was.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                ReleaseOnce();
                return;
            }
            DeleteNativePointer();
        }

        /// <summary>
        /// SuppressFinalize keeps the runtime from finalizing the object after an explicit dispose.
        /// KeepAlive keeps this instance reachable until Dispose(true) has returned.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }

    public partial class CrossSectionFloatingBarViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        readonly CrossSectionNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        private RelayCommand cancelCommand;

        private RelayCommand showHideAnnotationsCommand;

        private RelayCommand showHideDistancesCommand;

        private RelayCommand showHideRadiiCommand;

        private RelayCommand showHideNominalPolylinesCommand;

        private RelayCommand showHideMeasuredPolylinesCommand;

        private RelayCommand showPrevCommand;

        private RelayCommand showNextCommand;

        private Action closeWindow;

        public virtual Action CloseWindow
        {
            get
            {
                return closeWindow;
            }
            set
            {
                closeWindow = value;
            }
        }

        /// <summary>
        /// Reinterprets the stored interface pointer as a presentation-base pointer with no check.
        /// It bypasses the disposal guard and yields null when the container holds null.
        /// </summary>
        public virtual unsafe Presentation.PcDmisPresentationLayerBase* getPresentationBase()
        {
            Presentation.PcDmisPresentationLayerBase* result = (Presentation.PcDmisPresentationLayerBase*)nativeLayer.GetCrossSectionPointer();
            return result;
        }

        /// <summary>
        /// Returns zero for every message without reading msg, wParam or lParam.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }

        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        public virtual RelayCommand ShowHideAnnotations
        {
            get
            {
                return this.showHideAnnotationsCommand;
            }
        }

        public virtual bool ShowHideAnnotationsChecked
        {
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
            }
        }

        public virtual RelayCommand ShowHideDistances
        {
            get
            {
                return this.showHideDistancesCommand;
            }
        }

        public virtual bool ShowHideDistancesChecked
        {
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
            }
        }

        public virtual RelayCommand ShowHideRadii
        {
            get
            {
                return this.showHideRadiiCommand;
            }
        }

        public virtual bool ShowHideRadiiChecked
        {
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
            }
        }

        public virtual RelayCommand ShowHideNominalPolylines
        {
            get
            {
                return this.showHideNominalPolylinesCommand;
            }
        }

        public virtual bool ShowHideNominalPolylinesChecked
        {
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
            }
        }

        public virtual RelayCommand ShowHideMeasuredPolylines
        {
            get
            {
                return this.showHideMeasuredPolylinesCommand;
            }
        }
        public virtual bool ShowHideMeasuredPolylinesChecked
        {
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
            }
        }
        public virtual RelayCommand ShowPrev
        {
            get
            {
                return this.showPrevCommand;
            }
        }
        public virtual RelayCommand ShowNext
        {
            get
            {
                return this.showNextCommand;
            }
        }
        public int ButtonPixelSize
        {
            set { }
        }
        public int ImagePixelSize
        {
            set { }
        }

        /// <summary>
        /// Cancel closes the window through the same path as onClose.
        /// </summary>
        private void onCancel()
        {
            onClose();
        }
        /// <summary>
        /// Invokes the CloseWindow delegate; if it was never assigned, the call throws
        /// NullReferenceException.
        /// </summary>
        private void onClose()
        {
            CloseWindow();
            GC.KeepAlive(this);
        }

        public void ReleaseCrossSectionResources()
        {
        }

        /// <summary>
        /// Cleanup runs in a fixed order: resources, then the property-changed register, then the
        /// native container. Each step sits in the finally of the one before, so a throw in an
        /// earlier step still lets the later ones run. If several steps throw, the last exception
        /// replaces the earlier ones. With disposing false, nothing happens.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                try
                {
                    ReleaseCrossSectionResources();
                }
                finally
                {
                    try
                    {
                        propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                       try
                        {
                            nativeLayer.Dispose();
                        }
                        finally
                        {
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Sealed, so derived classes can change cleanup only by overriding Dispose(bool).
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}

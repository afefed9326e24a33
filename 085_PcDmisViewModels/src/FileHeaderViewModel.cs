/*
 * Wraps a native file-header presentation-logic pointer in a disposable container and pairs it
 * with a dialog view model. The view model exposes OK and Cancel commands plus flags for save
 * visibility, certification and protection. The three flag setters raise PropertyChanged on every
 * write, while Mode stores a string with no notification. Disposal runs the view model's
 * resources, the property-changed register and the container in that order, and each later step
 * still runs if an earlier one throws.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;

namespace PcDmisViewModels
{
    public sealed partial class FileHeaderNativeContainer : IDisposable
    {
        /// <summary>
        /// Native pointer from the constructor. If it is null, IsDisposed is true from the start.
        /// </summary>
        private unsafe Presentation.IFileHeaderPresentationLogic* nativePointer;
        private volatile bool isDisposed;
        public unsafe FileHeaderNativeContainer(Presentation.IFileHeaderPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
        }

        /// <summary>
        /// Sets the flag before DeleteNativePointer, so only the first Dispose(true) deletes.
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
        /// Throws ObjectDisposedException when released or null; otherwise it returns the pointer.
        /// </summary>
        [SpecialName]
        public unsafe Presentation.IFileHeaderPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return nativePointer;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public unsafe bool IsDisposed()
        {
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        /// <summary>
        /// Raw access with no disposal check; the result can be null.
        /// </summary>
        public unsafe Presentation.IFileHeaderPresentationLogic* GetFileHeaderPointer()
        {
            return nativePointer;
        }

        /// <summary>
        /// The disposing path is guarded by ReleaseOnce. The other path deletes directly and leaves
        /// the flag unchanged.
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
        /// KeepAlive keeps this instance reachable until Dispose(true) completes.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }

    public class FileHeaderViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        readonly FileHeaderNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        private RelayCommand okCommand;

        private RelayCommand cancelCommand;

        private Action closeWindow;

        private bool _isSaveVisibile;
        private bool _isCertified;
        private bool _isProtectEnabled;
        private string _protectedStateString;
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
        /// Unchecked cast of the interface pointer to the presentation-base pointer; it skips the
        /// disposal guard.
        /// </summary>
        public virtual unsafe Presentation.PcDmisPresentationLayerBase* getPresentationBase()
        {
            Presentation.PcDmisPresentationLayerBase* result = (Presentation.PcDmisPresentationLayerBase*)nativeLayer.GetFileHeaderPointer();
            return result;
        }

        /// <summary>
        /// Returns zero for every message.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }

        public virtual RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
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
        /// Mode reads and writes _protectedStateString with no notification, so a bound view picks
        /// up a new value only when it next reads it.
        /// </summary>
        public string Mode
        {
            get
            {
                return _protectedStateString;
            }
            set
            {
                _protectedStateString = value;
            }
        }

        /// <summary>
        /// Raises "IsSaveVisibile" on every set, even when the value is unchanged; setting true
        /// twice raises the event twice. The raised name matches the property's spelling, which
        /// bindings need in order to refresh.
        /// </summary>
        public bool IsSaveVisibile
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return _isSaveVisibile;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                this._isSaveVisibile = value;
                ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("IsSaveVisibile");
            }
        }

        /// <summary>
        /// Same unconditional notification as IsSaveVisibile, raising "IsCertified".
        /// </summary>
        public bool IsCertified
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return _isCertified;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                this._isCertified = value;
                ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("IsCertified");
            }
        }

        /// <summary>
        /// Raises "IsProtectEnabled" on every write.
        /// </summary>
        public bool IsProtectEnabled
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return _isProtectEnabled;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                this._isProtectEnabled = value;
                ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("IsProtectEnabled");
            }
        }

        public void ReleaseFileHeaderResources()
        {
        }

        /// <summary>
        /// Releases resources, then the register, then the native container, each step inside the
        /// finally of the previous one. If more than one throws, the last exception propagates.
        /// With disposing false, nothing happens.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                try
                {
                    ReleaseFileHeaderResources();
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
        /// Sealed; derived classes change cleanup only through Dispose(bool).
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}

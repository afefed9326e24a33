/*
 * Pairs a disposable holder for a native snapshot presentation-logic pointer with a view model
 * that exposes OK and Cancel commands and a list of snapshot view names. The holder refuses
 * checked access once it is disposed or holds a null pointer. Through its normal dispose path it
 * releases the unmanaged side at most once. The view model creates its snapshot list lazily on
 * first read. When disposed, it tears down view resources, then the property-change registration,
 * and then the native holder.
 */
using Cannoli;
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;
using System.Runtime.ExceptionServices;
using System.Windows.Interop;
#nullable enable
namespace PcDmisViewModels
{
    public sealed partial class SnapshotNativeHolder : IDisposable
    {
        unsafe private Presentation.ISnapshotPresentationLogic* nativePointer;
        private volatile bool isDisposed;
        unsafe public SnapshotNativeHolder( Presentation.ISnapshotPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            // The holder starts live, but a null pointer passed here still makes IsDisposed report
            // true.
            this.isDisposed = false;
        }
        unsafe private void DisposePvt()
        {
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                this.ReleaseUnmanagedResources();
            }
        }
        unsafe public Presentation.ISnapshotPresentationLogic* op_MemberSelection()
        {
            if(this.IsDisposed())
            {
                // The message names a generic container type rather than this class.
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return this.nativePointer;
        }
        unsafe public bool IsDisposed()
        {
            // Either condition counts as disposed. For example, a holder built with a null pointer
            // reports true even though Dispose was never called.
            return this.isDisposed || this.nativePointer == null;
        }
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }
        unsafe public Presentation.ISnapshotPresentationLogic* GetNativePointer()
        {
            return this.nativePointer;
        }

        // Protected implementation of Dispose pattern.
        [HandleProcessCorruptedStateExceptions]
        protected void Dispose(bool disposing)
        {
            if(disposing)
            {
                this.DisposePvt();
            } else
            {
                // The non-disposing path releases without consulting or updating isDisposed.
                this.ReleaseUnmanagedResources();
            }
        }
        public void Dispose()
        {
            // Dispose of the unmanaged resources
            this.Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
    public class SnapshotViewModel : ViewModelBase, IPcDmisViewModelWithHook
    {
        private readonly SnapshotNativeHolder nativeLayer;
        
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        
        private PcDmisShared.Commands.RelayCommand? okCommand;
        
        private PcDmisShared.Commands.RelayCommand? cancelCommand;
        
        private System.Action closeWindow;
        
        private System.Collections.ObjectModel.ObservableCollection<string>? snapshotViews;
        
        /// <summary>
        /// Action to close the window.
        /// </summary>
        public virtual System.Action CloseWindow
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

        unsafe public virtual PcDmisPresentationLayerBase* getPresentationBase()
        {
            // This is a raw cast with no disposed check, so callers get whatever pointer the
            // holder still stores, including null.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            // Always answers zero; the hook handles no messages itself.
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        public PcDmisShared.Commands.RelayCommand? OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }
        public virtual RelayCommand? CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }
        
        public System.Collections.ObjectModel.ObservableCollection<string>? SnapshotViews
        {
            get
            {
                // The first read of a null field builds an empty collection, so readers never see
                // null. For example, after SnapshotViews = null the next get returns a fresh empty
                // list. This lazy creation raises no change notification.
                if ((this.snapshotViews == null))
                {
                    this.snapshotViews = new System.Collections.ObjectModel.ObservableCollection<string>();
                }
                return this.snapshotViews;
            }
            set
            {
                this.snapshotViews = value;
                // Only assignment notifies bindings; edits made in place rely on the collection's
                // own events.
                this.RaisePropertyChanged("SnapshotViews");
            }
        }
        public void ReleaseViewResources()
        {
        }
        
        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool disposing)
        {
            if(disposing)
            {
                    // Each teardown step sits in a finally, so a throw from one step does not skip
                    // the rest, and the native holder goes last.
                    try {
                        this.ReleaseViewResources();
                    } finally {
                        try {
                            ((IDisposable)this.propertyChangedRegister).Dispose();
                        } finally {
                            try {
                                ((IDisposable)this.nativeLayer).Dispose();
                            } finally {
                            }
                        }
                    }
            }
        }
        public sealed override void Dispose()
        {
            // Dispose of the unmanaged resources
            this.Dispose(true);
            GC.SuppressFinalize(this);
            // Keeps the view model reachable until disposal completes.
            GC.KeepAlive(this);
        }
    }
}

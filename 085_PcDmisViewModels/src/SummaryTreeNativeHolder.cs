/*
 * Holds a native summary-tree presentation-logic pointer behind a dispose guard and offers pointer
 * comparison plus checked and unchecked accessors. It can be built around a pointer, or as an
 * empty holder that starts out disposed.
 */
using System;
using System.Windows.Interop;
using PcDmisShared;
using System.Windows;
using PcDmisShared.Commands;
using Presentation;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using Cannoli;
#nullable enable
namespace PcDmisViewModels
{
    public sealed partial class SummaryTreeNativeHolder : IDisposable
    {
        unsafe private Presentation.ISummaryTreeViewPresentationLogic* nativePointer;
        private volatile bool isDisposed;
        unsafe public SummaryTreeNativeHolder( Presentation.ISummaryTreeViewPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        unsafe public SummaryTreeNativeHolder()
        {
            // An empty holder is born disposed, so Dispose(true) skips ReleaseUnmanagedResources
            // and checked access throws.
            this.isDisposed = true;
            this.nativePointer = null;
        }
        unsafe private void DisposePvt()
        {
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                this.ReleaseUnmanagedResources();
            }
        }
        /// <summary>
        /// Marshals the bool result as a single byte. The comparison checks raw pointer identity
        /// only and still works after disposal.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        unsafe public bool op_Equality(Presentation.ISummaryTreeViewPresentationLogic* other)
        {
            return this.nativePointer == other;
        }
        unsafe public Presentation.ISummaryTreeViewPresentationLogic* op_MemberSelection()
        {
            // Throws when the flag is set or the pointer is null; GetNativePointer skips this
            // check.
            if(this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return this.nativePointer;
        }
        unsafe public bool IsDisposed()
        {
            return this.isDisposed || this.nativePointer == null;
        }
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }
        unsafe public Presentation.ISummaryTreeViewPresentationLogic* GetNativePointer()
        {
            return this.nativePointer;
        }

        // Protected implementation of Dispose pattern.
        [HandleProcessCorruptedStateExceptions]
        protected void Dispose(bool disposing)
        {
            // Disposing calls go through the once-only guard, while the other branch releases
            // directly and leaves the flag unchanged.
            if(disposing)
            {
                this.DisposePvt();
            } else
            {
                this.ReleaseUnmanagedResources();
            }
        }
        public void Dispose()
        {
            // Dispose of the unmanaged resources
            this.Dispose(true);
            // Suppresses finalization once the managed dispose has run and keeps the object alive
            // until then.
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}

/*
 * Owns one native shopping-cart presentation pointer and governs when it is released.
 * GetNativePointer returns it unchecked. op_MemberSelection and TryNotDisposed throw
 * ObjectDisposedException once isDisposed is set or the pointer is null. Dispose(true) routes
 * through ReleaseIfNotDisposed, which flips the flag and then calls ReleaseNativePointer, only on
 * the first call. Dispose(false) releases without consulting the flag.
 */
using Presentation;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;

namespace PcDmisViewModels
{
    public sealed partial class ShoppingCartNativeContainer : IDisposable
    {
        #region Fields
        /// <summary>
        /// Native interface held for the view model; a null value makes IsDisposed report true.
        /// </summary>
        private unsafe IShoppingCartPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile so threads see disposal without stale cached reads.
        /// </summary>
        private volatile bool isDisposed;
        #endregion
        // --------------------------------------------------------------------------------
        #region Constructors
        public unsafe ShoppingCartNativeContainer(IShoppingCartPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        #endregion
        // --------------------------------------------------------------------------------
        #region Methods
        private void ReleaseIfNotDisposed()
        {
            // Setting the flag first makes repeated or re-entrant Dispose(true) calls no-ops.
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                this.ReleaseNativePointer();
            }
        }

        /// <summary>
        /// Checked accessor that throws rather than returning a pointer after disposal.
        /// </summary>
        [SpecialName]
        public unsafe IShoppingCartPresentationLogic* op_MemberSelection()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return this.nativePointer;
        }

        public unsafe bool IsDisposed()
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

        /// <summary>
        /// No disposed check; ShoppingCartViewModel.getPresentationBase reads the pointer through
        /// here.
        /// </summary>
        public unsafe IShoppingCartPresentationLogic* GetNativePointer()
        {
            return this.nativePointer;
        }
        #endregion
        // -------------------------------------------------------------------------------- 
        #region Finalizers
        [HandleProcessCorruptedStateExceptions]
        protected void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.ReleaseIfNotDisposed();
            }
            else
            {
                // Releases directly, without reading or setting isDisposed.
                this.ReleaseNativePointer();
            }
        }

        /// <summary>
        /// SuppressFinalize skips finalization after explicit cleanup, and KeepAlive keeps the
        /// container alive until the release returns.
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);

            GC.SuppressFinalize(this);

            GC.KeepAlive(this);
        }
        #endregion
    }
}

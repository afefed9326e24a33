/*
 * Owns one native RGH sensor angle offsets presentation pointer and governs its release.
 * GetNativePointer returns it without checks. op_MemberSelection and TryNotDisposed throw
 * ObjectDisposedException once disposed or when the pointer is null. Dispose(true) goes through
 * ReleaseIfNotDisposed, which sets isDisposed and then calls ReleaseNativePointer only on the
 * first call. Dispose(false) calls ReleaseNativePointer with no flag check.
 */
using Presentation;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;

namespace PcDmisViewModels
{
    public sealed partial class RghSensorAngleOffsetsNativeContainer : IDisposable
    {
        #region Fields
        /// <summary>
        /// Wrapped native interface; a null pointer counts as disposed for IsDisposed.
        /// </summary>
        private unsafe IRGHSensorAngleOffsetsPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile so other threads observe disposal without cached reads.
        /// </summary>
        private volatile bool isDisposed;
        #endregion
        // --------------------------------------------------------------------------------
        #region Constructors
        public unsafe RghSensorAngleOffsetsNativeContainer(IRGHSensorAngleOffsetsPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        #endregion
        // --------------------------------------------------------------------------------
        #region Methods
        private void ReleaseIfNotDisposed()
        {
            // Flag is set before the release, so repeated or re-entrant Dispose(true) calls
            // release nothing more.
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                this.ReleaseNativePointer();
            }
        }

        /// <summary>
        /// Checked accessor: throws instead of handing out a pointer after disposal or when none
        /// was given.
        /// </summary>
        [SpecialName]
        public unsafe IRGHSensorAngleOffsetsPresentationLogic* op_MemberSelection()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return this.nativePointer;
        }

        /// <summary>
        /// True after disposal, or whenever the constructor received null.
        /// </summary>
        public unsafe bool IsDisposed()
        {
            return this.isDisposed || this.nativePointer == null;
        }

        /// <summary>
        /// Lets callers assert usability before touching the pointer; it returns nothing on
        /// success.
        /// </summary>
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        /// <summary>
        /// No disposed check; the view model reaches the presentation base through this.
        /// </summary>
        public unsafe IRGHSensorAngleOffsetsPresentationLogic* GetNativePointer()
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
                // This branch neither consults nor sets isDisposed before releasing.
                this.ReleaseNativePointer();
            }
        }

        /// <summary>
        /// SuppressFinalize skips finalization after explicit cleanup, and KeepAlive holds the
        /// container until the release returns.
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

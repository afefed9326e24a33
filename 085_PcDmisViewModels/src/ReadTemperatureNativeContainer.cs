/*
 * Owns one native read-temperature presentation pointer and controls its release. Callers either
 * read the pointer unchecked through GetNativePointer or through op_MemberSelection, which throws
 * ObjectDisposedException once the container is disposed or the pointer is null. Dispose(true)
 * releases the pointer at most once by setting isDisposed before calling ReleaseNativePointer. The
 * disposing=false path calls ReleaseNativePointer directly without checking the flag.
 */
using Presentation;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;

namespace PcDmisViewModels
{
    public sealed partial class ReadTemperatureNativeContainer : IDisposable
    {
        #region Fields
        /// <summary>
        /// The wrapped native interface; a null value makes IsDisposed report true even before
        /// Dispose.
        /// </summary>
        private unsafe IReadTemperaturePresentationLogic* nativePointer;
        /// <summary>
        /// Volatile so a disposal performed on one thread is visible to checks made on another.
        /// </summary>
        private volatile bool isDisposed;
        #endregion
        // --------------------------------------------------------------------------------
        #region Constructors
        public unsafe ReadTemperatureNativeContainer(IReadTemperaturePresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        #endregion
        // --------------------------------------------------------------------------------
        #region Methods
        private void ReleaseIfNotDisposed()
        {
            // Setting the flag before releasing means a second Dispose(true), or a re-entrant one
            // during release, finds it already true and does nothing.
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                this.ReleaseNativePointer();
            }
        }

        /// <summary>
        /// Guarded accessor: unlike GetNativePointer, it refuses access once the container is
        /// disposed or was built with a null pointer.
        /// </summary>
        [SpecialName]
        public unsafe IReadTemperaturePresentationLogic* op_MemberSelection()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return this.nativePointer;
        }

        /// <summary>
        /// True in either case: disposal happened, or no pointer was ever supplied.
        /// </summary>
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
        /// Returns the field with no disposed check; view models use this to reach the presentation
        /// base.
        /// </summary>
        public unsafe IReadTemperaturePresentationLogic* GetNativePointer()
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
                // The disposing=false path skips ReleaseIfNotDisposed, so it neither reads nor
                // sets isDisposed.
                this.ReleaseNativePointer();
            }
        }

        /// <summary>
        /// SuppressFinalize skips finalization after explicit cleanup, and KeepAlive keeps the
        /// container alive until ReleaseNativePointer has returned.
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

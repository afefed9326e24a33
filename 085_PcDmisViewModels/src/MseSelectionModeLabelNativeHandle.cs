namespace PcDmisViewModels
{
    using System;
    using Presentation;

    /// <summary>
    /// Owns the native selection mode label presentation logic object
    /// </summary>
    public sealed unsafe partial class MseSelectionModeLabelNativeHandle : IDisposable
    {
        private IMSESelectionModeLabelPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so a flag set on one thread is visible to IsDisposed calls on other threads.
        /// </summary>
        private volatile bool isDisposed;

        /// <summary>
        /// Initializes a new instance of the <see cref="MseSelectionModeLabelNativeHandle"/> class.
        /// </summary>
        /// <param name="inNativePointer">native object to own</param>
        public MseSelectionModeLabelNativeHandle(IMSESelectionModeLabelPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }

        /// <summary>
        /// Gives access to the native object
        /// </summary>
        /// <returns>the native object</returns>
        public IMSESelectionModeLabelPresentationLogic* op_MemberSelection()
        {
            // This is the checked accessor. It throws ObjectDisposedException once disposed or
            // when the pointer is null.
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return this.nativePointer;
        }

        /// <summary>
        /// Tells whether the native object is gone
        /// </summary>
        /// <returns>true when disposed or empty</returns>
        public bool IsDisposed()
        {
            return this.isDisposed || this.nativePointer == null;
        }

        /// <summary>
        /// Throws when the native object is gone
        /// </summary>
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        /// <summary>
        /// Gets the native object without checks
        /// </summary>
        /// <returns>the native object</returns>
        public IMSESelectionModeLabelPresentationLogic* GetNativePointer()
        {
            return this.nativePointer;
        }

        /// <summary>
        /// Releases the native object
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Releases the native object
        /// </summary>
        /// <param name="disposing">true when called from Dispose</param>
        protected void Dispose(bool disposing)
        {
            // Only the disposing path checks and sets the flag. The other path deletes the native
            // object without checking it.
            if (disposing)
            {
                this.ReleaseNative();
            }
            else
            {
                this.DeleteNativeObject();
            }
        }

        private void ReleaseNative()
        {
            if (!this.isDisposed)
            {
                // The flag is set first, so repeated Dispose calls delete the object at most once,
                // even when the first deletion throws.
                this.isDisposed = true;
                this.DeleteNativeObject();
            }
        }
    }
}

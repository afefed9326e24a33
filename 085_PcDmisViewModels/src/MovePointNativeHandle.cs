namespace PcDmisViewModels
{
    using System;
    using Presentation;

    /// <summary>
    /// Owns the native move point presentation logic object
    /// </summary>
    public sealed unsafe partial class MovePointNativeHandle : IDisposable
    {
        private IMovePointPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so a flag set on one thread is seen by IsDisposed on another.
        /// </summary>
        private volatile bool isDisposed;

        /// <summary>
        /// Initializes a new instance of the <see cref="MovePointNativeHandle"/> class.
        /// </summary>
        /// <param name="inNativePointer">native object to own</param>
        public MovePointNativeHandle(IMovePointPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }

        /// <summary>
        /// Gives access to the native object
        /// </summary>
        /// <returns>the native object</returns>
        public IMovePointPresentationLogic* op_MemberSelection()
        {
            // This is the checked accessor. After Dispose, or when the pointer is null, it throws
            // ObjectDisposedException instead of returning the pointer.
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
        public IMovePointPresentationLogic* GetNativePointer()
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
            // object directly.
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
                // The flag is set before deletion. If deletion throws, the handle still counts as
                // disposed and a second Dispose will not retry.
                this.isDisposed = true;
                this.DeleteNativeObject();
            }
        }
    }
}

namespace PcDmisViewModels
{
    using System;
    using Presentation;

    /// <summary>
    /// Owns the native OCR analyzer preview presentation logic object
    /// </summary>
    public sealed unsafe partial class OcrAdvancedAnalyzerNativeHandle : IDisposable
    {
        private IOCRAdvancedAnalyzerPreviewPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so a flag set on one thread is visible to IsDisposed calls on other threads.
        /// </summary>
        private volatile bool isDisposed;

        /// <summary>
        /// Initializes a new instance of the <see cref="OcrAdvancedAnalyzerNativeHandle"/> class.
        /// </summary>
        /// <param name="inNativePointer">native object to own</param>
        public OcrAdvancedAnalyzerNativeHandle(IOCRAdvancedAnalyzerPreviewPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }

        /// <summary>
        /// Initializes a new, empty instance of the <see cref="OcrAdvancedAnalyzerNativeHandle"/> class.
        /// </summary>
        public OcrAdvancedAnalyzerNativeHandle()
        {
            // An empty handle starts out disposed. Checked access throws, and Dispose deletes
            // nothing because ReleaseNative sees the flag already set.
            this.isDisposed = true;
            this.nativePointer = null;
        }

        /// <summary>
        /// Gives access to the native object
        /// </summary>
        /// <returns>the native object</returns>
        public IOCRAdvancedAnalyzerPreviewPresentationLogic* op_MemberSelection()
        {
            // This is the checked accessor. It throws ObjectDisposedException for an empty or
            // disposed handle.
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
        public IOCRAdvancedAnalyzerPreviewPresentationLogic* GetNativePointer()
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
                // The flag is set before deletion, so a second Dispose, or one that follows a
                // failed deletion, does nothing.
                this.isDisposed = true;
                this.DeleteNativeObject();
            }
        }
    }
}

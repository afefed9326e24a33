/*
 * Owns one native auto-insert-moves logic pointer and makes its release happen at most once on the
 * disposing path. IsDisposed treats a set flag and a null pointer the same way. op_MemberSelection
 * and TryNotDisposed therefore throw ObjectDisposedException in both cases, while GetPointer never
 * checks.
 */
using Presentation;
using System;

namespace PcDmisViewModels
{
    public sealed partial class AutoInsertMovesNativeContainer : IDisposable
    {
        private unsafe IAutoInsertMovesPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so the flag written in ReleaseOnce is visible to IsDisposed on other threads.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe AutoInsertMovesNativeContainer(IAutoInsertMovesPresentationLogic* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        private void ReleaseOnce()
        {
            if (!isDisposed)
            {
                // The flag is set before the release call, so a second Dispose skips the release.
                isDisposed = true;
                ReleaseNativePointer();
            }
        }

        public unsafe IAutoInsertMovesPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return nativePointer;
        }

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
        /// Returns the stored pointer whether or not the container has been disposed.
        /// </summary>
        public unsafe IAutoInsertMovesPresentationLogic* GetPointer()
        {
            return nativePointer;
        }

        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                ReleaseOnce();
            }
            else
            {
                // Non-disposing path: releases directly, bypassing the isDisposed guard.
                ReleaseNativePointer();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}

/*
 * Holds a native byte pointer and passes it to Module1.guard_delete when disposed.
 */
using Cannoli.v5_0.Base.ViewModels;
using System;

namespace msclr.interop
{
    class NativeBufferHandle : msclr.interop.context_node_base, IDisposable
    {
        protected virtual unsafe void Dispose(bool bDisposing)
        {
            if (bDisposing)
            {
                Module1.guard_delete((_ptr));
            }
            else
            {
                // Both branches end in the same Module1.guard_delete call on _ptr; this one goes
                // through the private wrapper.
                guard_delete();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }

        private unsafe void guard_delete()
        {
            Module1.guard_delete((this._ptr));
        }

        private unsafe sbyte* _ptr;
    }
}

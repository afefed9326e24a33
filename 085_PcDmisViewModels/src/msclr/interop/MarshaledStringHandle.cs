/*
 * Copies a managed string into unmanaged UTF-16 memory and gives the caller a char pointer to it.
 * Disposing the handle frees that memory.
 */
using PcDmisShared;
using System;
using System.Runtime.InteropServices;

namespace msclr.interop
{
    class MarshaledStringHandle : context_node_base, IDisposable
    {
        public unsafe MarshaledStringHandle(char** _to_object, string _from_object)
        {
            // A null string yields IntPtr.Zero, so the caller's pointer is set to null and free
            // has nothing to release.
            IntPtr local_0 = Marshal.StringToHGlobalUni(_from_object);
            _ip = local_0;
            *_to_object = (char*)_ip.ToPointer();
        }
        protected virtual void Dispose(bool bDisposing)
        {
            if (bDisposing)
            {
                free();
            }
            else
            {
                free();
            }
        }
        private void free()
        {
            if (_ip != IntPtr.Zero)
            {
                Marshal.FreeHGlobal(_ip);
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }

        private IntPtr _ip;
    };
}

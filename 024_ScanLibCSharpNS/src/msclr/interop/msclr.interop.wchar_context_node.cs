/*
 * Copies a managed string into an unmanaged UTF-16 buffer and writes its address into the caller's
 * char pointer. Either Dispose path frees the buffer through FreeNative.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;

namespace msclr.interop
{
	class wchar_context_node : context_node_base, IDisposable
	{
		public void Dispose()
		{
			unsafe
			{
				this.Dispose(true);
				GC.SuppressFinalize(this);
				GC.KeepAlive(this);
			}
		}

		/// <summary>
		/// The pointer written to _to_object is valid only until this node is disposed.
		/// </summary>
		public unsafe wchar_context_node(char** _to_object, String _from_object)
		{
			IntPtr buffer = Marshal.StringToHGlobalUni(_from_object);
			this._ip = buffer;
			*_to_object = (char*)this._ip.ToPointer();
			GC.KeepAlive(this);
		}

		void DestroyContext()
		{
			unsafe
			{
				this.FreeNative();
			}
		}

		IntPtr _ip;
		unsafe void FreeNative()
		{
			// A null input string yields IntPtr.Zero from StringToHGlobalUni, so nothing is freed
			// in that case.
			if (this._ip != IntPtr.Zero)
			{
				// The handle is reset afterwards, so a second dispose does not free the same
				// block twice.
				Marshal.FreeHGlobal(this._ip);
				this._ip = IntPtr.Zero;
			}
			GC.KeepAlive(this);
		}

		[HandleProcessCorruptedStateExceptions]
		protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] Boolean disposing)
		{
			if (disposing)
			{
				unsafe
				{
					this.DestroyContext();
				}
			}
			else
			{
				unsafe
				{
					this.FreeNative();
				}
			}
		}
	};
}

/*
 * Owns the native pointer _ptr and passes it to Module1.gcu on disposal. Both Dispose paths end in
 * FreeNative, the managed path through DestroyContext and the other directly.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;
namespace msclr.interop
{
	class char_context_node : context_node_base, IDisposable
	{
		public void Dispose()
		{
			unsafe
			{
				this.Dispose(true);
				GC.SuppressFinalize(this);
				// KeepAlive keeps this instance reachable until the disposal calls above have
				// returned.
				GC.KeepAlive(this);
			}
		}

		void DestroyContext()
		{
			unsafe
			{
				this.FreeNative();
			}
		}

		unsafe sbyte* _ptr;
		unsafe void FreeNative() 
		{
			Module1.gcu((void*)this._ptr);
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

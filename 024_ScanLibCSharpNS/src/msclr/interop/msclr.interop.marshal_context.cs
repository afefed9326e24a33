/*
 * Collects objects in _clean_up_list and, when disposed, calls Dispose on each entry that
 * implements IDisposable, in list order. Dispose(false) does nothing, so cleanup happens only on
 * explicit disposal.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace msclr.interop
{
	class marshal_context : IDisposable
	{
		public marshal_context()
		{
		}

		public void Dispose()
		{
			unsafe
			{
				this.Dispose(true);
				GC.SuppressFinalize(this);
				GC.KeepAlive(this);
			}
		}

		void DisposeCleanUpList()
		{
			LinkedList<Object>.Enumerator enumerator = this._clean_up_list.GetEnumerator();
			while (enumerator.MoveNext())
			{
				Object element = enumerator.Current;
				IDisposable disp = element as IDisposable;
				if (disp!=null)
				{
					disp.Dispose();
				}
			}
			GC.KeepAlive(this);
		}

		protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] Boolean disposing)
		{
			if (disposing)
			{
				unsafe
				{
					this.DisposeCleanUpList();
				}
			}
		}

		/// <summary>
		/// Nothing in this class adds entries, and internal access lets other code in the assembly
		/// register objects here.
		/// </summary>
		internal readonly LinkedList<Object> _clean_up_list = new LinkedList<Object>();
	}
}

/*
 * Collects objects in a list. When disposed, it disposes each entry that implements IDisposable,
 * in list order, and skips the other entries.
 */
using System;
using System.Collections.Generic;

namespace msclr.interop
{
    class marshal_context : IDisposable
    {
        /// <summary>
        /// Internal, so other code in the assembly can add entries; the list is not cleared after
        /// disposal.
        /// </summary>
        internal readonly LinkedList<object> _clean_up_list
            = new LinkedList<object>();
        public marshal_context()
        {
        }
        private void _finish_marshaling()
        {
            foreach (var it in _clean_up_list)
            {
                var clean_up = it as IDisposable;
                if (clean_up != null)
                {
                    clean_up.Dispose();
                }
            }
        }

        protected virtual void Dispose(bool bDisposing)
        {
            if (bDisposing)
            {
                _finish_marshaling();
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

/*
 * Provides marshalling helpers that own native memory and free it on disposal. NativePointerHandle
 * hands its raw pointer to Module1.cog. UnicodeStringMarshaler copies a managed string into an
 * HGlobal UTF-16 buffer and frees that buffer. marshal_context disposes every IDisposable held in
 * its clean-up list. The first two derive from context_node_base, whose static _Needs_Context flag
 * is true.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.ExceptionServices;
using System.Runtime;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace msclr
{
    namespace interop
    {
        internal class context_node_base
        {
            public 
            context_node_base() { }

            public static bool _Needs_Context = true;
        };

        internal class NativePointerHandle : context_node_base, IDisposable
        {
            unsafe sbyte *_ptr;

            unsafe void ReleasePointer()
            {
                Module1.cog(_ptr);
                GC.KeepAlive(this);
            }

            unsafe void FinalizePointer()
            {
                Module1.cog(_ptr);
                GC.KeepAlive(this);
            }

            [HandleProcessCorruptedStateExceptions]
            protected virtual unsafe void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
            {
                // Both branches end in Module1.cog(_ptr), the disposing path directly and the
                // other through FinalizePointer, so the pointer is handed over the same way either
                // way.
                if (disposing)
                {
                    Module1.cog(_ptr);
                    GC.KeepAlive(this);
                }
                else
                {
                    FinalizePointer();
                }
            }

            public void Dispose()
            {
                Dispose(true);
                GC.SuppressFinalize(this);
                GC.KeepAlive(this);
            }
        };

        internal class UnicodeStringMarshaler : context_node_base, IDisposable
        {
            IntPtr _ip;

            /// <summary>
            /// Writes the buffer address through _to_object, so the caller's char pointer is valid
            /// only until this marshaler is disposed.
            /// </summary>
            public unsafe
            UnicodeStringMarshaler(char **_to_object, String _from_object)
            {
                // StringToHGlobalUni copies the string as null-terminated UTF-16 into unmanaged
                // memory; for a null string it returns IntPtr.Zero, so the caller receives a null
                // char pointer.
                IntPtr _ip2 = Marshal.StringToHGlobalUni(_from_object);
                _ip = _ip2;
                (*_to_object) = (char *) _ip.ToPointer();
                GC.KeepAlive(this);
            }

            void ReleaseString()
            {
                FinalizeString();
            }

            void FinalizeString()
            {
                // The zero check skips freeing when no buffer was allocated, as with a null source
                // string.
                if (_ip != IntPtr.Zero)
                {
                    Marshal.FreeHGlobal(_ip);
                }
                GC.KeepAlive(this);
            }

            [HandleProcessCorruptedStateExceptions]
            protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
            {
                if (disposing)
                {
                    FinalizeString();
                }
                else
                {
                    FinalizeString();
                }
            }

            public void Dispose()
            {
                Dispose(true);
                GC.SuppressFinalize(this);
                GC.KeepAlive(this);
            }
        };

        internal class marshal_context : IDisposable
        {
            /// <summary>
            /// Entries are disposed in insertion order, and each item stays reachable through this
            /// list until the context is disposed.
            /// </summary>
            internal readonly System.Collections.Generic.LinkedList<Object> _clean_up_list =
                new System.Collections.Generic.LinkedList<Object>();

            public class ContextMarker
            {
                public ContextMarker()
                {
                }
            }

            public marshal_context()
            {
            }

            void DisposeCleanUpList()
            {
                LinkedList<Object>.Enumerator cur = this._clean_up_list.GetEnumerator();
                if (cur.MoveNext())
                {
                    do
                    {
                        // Entries that are not IDisposable, including nulls, yield null from the
                        // as cast and are skipped.
                        IDisposable _o = cur.Current as IDisposable;
                        if (_o != null)
                            _o.Dispose();
                    } while (cur.MoveNext());
                }
                GC.KeepAlive(this);
            }

            /// <summary>
            /// Only an explicit Dispose runs the clean-up list; the false path leaves the entries
            /// untouched.
            /// </summary>
            protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
            {
                if (disposing)
                {
                    DisposeCleanUpList();
                }
            }

            public void Dispose()
            {
                Dispose(true);
                GC.SuppressFinalize(this);
                GC.KeepAlive(this);
            }
        };
    }
}

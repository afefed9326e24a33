/*
 * Adds an IDictionary<uint, string> view on top of the tree inherited from TreeBase. Inserts and
 * the indexer go through insert_node, key removal goes through erase, and lookups go through find
 * and count. Pair-based Contains and Remove walk the nodes one by one. The loops treat _Myhead as
 * the end position: _Myhead._Left is the first node, and prev_node from _Myhead gives the last.
 */
using Microsoft.VisualC.StlClr;
using System;
using System.Collections.Generic;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace cliext.impl
{
    // TEMPLATE CLASS map
    internal class TreeMapBase : TreeBase, IDictionary<uint, string>
    {
        // CONSTRUCT FROM _Right
        public TreeMapBase(TreeMapBase _Right)
            : base((TreeBase)_Right)
        {
        }

        // CONSTRUCT AN EMPTY MAP
        public TreeMapBase()
            : base()
        {
        }

        /// <summary>
        /// Both accessors call insert_node with a pair built from the key alone and then use the
        /// node returned in _Pr.first. Reading therefore takes the same path as writing and may add
        /// an entry for a key that is not yet present.
        /// </summary>
        public virtual String this[uint _Key]
        {
            get
            {
                GenericPair<TreeNode, bool> _Pr = default(GenericPair<TreeNode, bool>);

                insert_node(ref _Pr,
                    new GenericPair<uint, string>(_Key));
                return _Pr.first._Value.second;
            }

            set
            {
                GenericPair<TreeNode, bool> _Pr = default(GenericPair<TreeNode, bool>);

                insert_node(ref _Pr,
                    new GenericPair<uint, string>(_Key));
                _Pr.first._Value.second = value;
            }
        }

        int System.Collections.Generic.ICollection<System.Collections.Generic.KeyValuePair<uint,string>>.Count
        {
            get { return (_Mysize); }
        }

        bool System.Collections.Generic.ICollection<System.Collections.Generic.KeyValuePair<uint,string>>.IsReadOnly
        {
            get { return (false); }
        }

        void System.Collections.Generic.ICollection<System.Collections.Generic.KeyValuePair<uint,string>>.CopyTo(KeyValuePair<uint,string>[] _Dest, int _First)
        { 
            // copy [first, first + size) to _Dest
            TreeNode _P = this._Myhead;
            // Fills the destination from the back: _N runs from _Mysize - 1 down to 0 while _P
            // steps backward from the end position. With three nodes and _First = 2, the last node
            // goes to _Dest[4], then _Dest[3], and the first node to _Dest[2], which leaves the
            // array in ascending order.
            for (int _N = this._Mysize; 0 <= --_N; )
            {
                _P = _P.prev_node();
                _Dest[_N + _First] = new KeyValuePair<uint, string>(_P._Value.first, _P._Value.second);
            }
        } 

        /// <summary>
        /// Enumeration starts at _Myhead._Left, the first node in order.
        /// </summary>
        IEnumerator<KeyValuePair<uint,string>> System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<uint,string>>.GetEnumerator()
        { 
            // return iterator for sequence
            return (new MapEnumerator(this._Myhead._Left));
        } 

        void System.Collections.Generic.IDictionary<uint,string>.Add(uint _Keyval, string _Mappedval)
        {
            // add {_Keyval, _Mappedval} to dictionary
            GenericPair<TreeNode, bool> _Pr = default(GenericPair<TreeNode, bool>);

            // The new-or-existing flag left in _Pr is never read, so the caller gets no signal
            // about whether the key was already there.
            insert_node(ref _Pr,
                new GenericPair<uint, string>(_Keyval, _Mappedval));
        } 

        void System.Collections.Generic.ICollection<System.Collections.Generic.KeyValuePair<uint,string>>.Add(KeyValuePair<uint,string> _Kvpair)
        {
            // add {_Kvpair.first, _Kvpair.second} to dictionary
            GenericPair<TreeNode, bool> _Pr = default(GenericPair<TreeNode, bool>);

            insert_node(ref _Pr,
                new GenericPair<uint, string>(_Kvpair.Key, _Kvpair.Value));
        } 

        void System.Collections.Generic.ICollection<System.Collections.Generic.KeyValuePair<uint,string>>.Clear()
        {
            // erase all
            clear();
        } 

        [return: MarshalAs(UnmanagedType.U1)]
        bool System.Collections.Generic.ICollection<System.Collections.Generic.KeyValuePair<uint,string>>.Contains(KeyValuePair<uint,string> _Kvpair)
        {
            TreeNode _P, _X;
            GenericPair<uint, string> _Val = new GenericPair<uint, string>(_Kvpair.Key, _Kvpair.Value);

            // look at all nodes for {_Kvpair.first, _Kvpair.second}
            _X = _Myhead;
            // Compares the whole pair with GenericPair.Equals against every node in turn. This is
            // a linear scan rather than a tree lookup, because a match needs the value as well as
            // the key.
            for (_P = _X._Left; _P != _X; _P = _P.next_node())
            {

                if (_Val.Equals(_P._Value))
                {
                    return (true);
                }
            }
            return (false);
        } 

        [return: MarshalAs(UnmanagedType.U1)]
        bool System.Collections.Generic.IDictionary<uint,string>.Remove(uint _Keyval)
        {
            // erase element with key _Keyval
            return (erase(_Keyval) != 0);
        } 

        [return: MarshalAs(UnmanagedType.U1)]
        bool System.Collections.Generic.ICollection<System.Collections.Generic.KeyValuePair<uint,string>>.Remove(KeyValuePair<uint,string> _Kvpair)
        {
            // erase {_Kvpair.first, _Kvpair.second} if it exists
            for (TreeNode _P = _Myhead._Left; _P != _Myhead; _P = _P.next_node())
            {
                if (_Kvpair.Key.Equals(_P._Value.first)
                    && _Kvpair.Value.Equals(_P._Value.second))
                {
                    // Only the first node whose key and value both match is erased. The method
                    // returns at once instead of stepping on from the node it just handed to
                    // erase_node.
                    erase_node(_P);
                    return (true);
                }
            }
            return (false);
        } 

        ICollection<uint> System.Collections.Generic.IDictionary<uint,string>.Keys
        {
            get
            { 
                // return keys
                List<uint> _List = new List<uint>();
                // The list is built once, walking from begin() to the end iterator. It is
                // therefore a snapshot in ascending key order that later changes to the map do not
                // update.
                TreeIterator _End = new TreeIterator(_Myhead);
                for (TreeIterator _Cur = begin(); !_Cur.equal_to(ref _End); _Cur = TreeIterator.op_Increment(ref _Cur))
                    _List.Add(_Cur._Mynode._Value.first);
                return (_List);
            } 
        } 

        ICollection<String> System.Collections.Generic.IDictionary<uint,string>.Values
        {
            get
            { 
                // return values
                List<String> _List = new List<String>();
                TreeIterator _End = new TreeIterator(_Myhead);
                for (TreeIterator _Cur = begin(); !_Cur.equal_to(ref _End); _Cur = TreeIterator.op_Increment(ref _Cur))
                    _List.Add(_Cur._Mynode._Value.second);
                return (_List);
            } 
        }

        [return: MarshalAs(UnmanagedType.U1)]
        bool System.Collections.Generic.IDictionary<uint,string>.ContainsKey(uint _Keyval)
        {
            // determine if exists element with key _Keyval
            return (count(_Keyval) != 0);
        }

        [return: MarshalAs(UnmanagedType.U1)]
        bool System.Collections.Generic.IDictionary<uint,string>.TryGetValue(uint _Keyval, out String _Mappedval)
        {
            // look for key _Keyval and return mapped value
            TreeIterator _Where = find(_Keyval);
            TreeIterator _End = new TreeIterator(_Myhead);

            // A miss is detected by comparing find's result with an iterator at _Myhead.
            // _Mappedval is then set to null, because an out parameter must be assigned on every
            // path.
            if (_Where.equal_to(ref _End))
            {
                // didn't find key, clear _Mappedval and return false
                _Mappedval = null;
                return (false);
            }
            else
            {
                // found key, return mapped value and return true
                _Mappedval = _Where._Mynode._Value.second;
                return (true);
            }
        }
    }
}

/*
 * Second collection view of the same tree, exposing its elements as GenericPair<uint, string>
 * beside the KeyValuePair view inherited from TreeMapBase. Its explicit ICollection members mirror
 * the base ones but hand out the stored pairs directly. insert turns the node result of
 * insert_node into a TreeIterator together with the insertion flag. Both views share _Myhead,
 * _Mysize and the nodes, so a change made through either one is seen by the other.
 */
using Microsoft.VisualC.StlClr;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace cliext.impl
{
    // TEMPLATE CLASS set
    [DefaultMember("Item")]
    internal class TreePairCollection : TreeMapBase, ICollection<GenericPair<uint, string>>, IEnumerable<GenericPair<uint, string>>
    {
        // CONSTRUCT FROM _Right
        public TreePairCollection(TreePairCollection _Right)
            : base(_Right)
        {
        }

        // CONSTRUCT EMPTY CONTAINER
        public TreePairCollection()
            : base()
        {
        }

        // INSERT VALUE _Val
        public void insert(ref GenericPair<TreeIterator, bool> _Result, GenericPair<uint, string> _Val)
        {
            // insert element _Val
            GenericPair<TreeNode, bool> _Pr = default(GenericPair<TreeNode, bool>);

            // insert_node fills _Pr with the node for the value and a flag. The iterator wraps
            // that node, and the flag is passed through unchanged.
            insert_node(ref _Pr, _Val);
            TreeIterator _Tmp;
            // Assigning the struct's only field makes _Tmp definitely assigned without calling a
            // constructor.
            _Tmp._Mynode = _Pr.first;
            _Result = new GenericPair<TreeIterator, bool>(_Tmp, _Pr.second);
        }

        int System.Collections.Generic.ICollection<Microsoft.VisualC.StlClr.GenericPair<uint,string>>.Count
        {
            get { return (_Mysize); }
        }

        bool System.Collections.Generic.ICollection<Microsoft.VisualC.StlClr.GenericPair<uint,string>>.IsReadOnly
        {
            get { return (false); }
        }

        void System.Collections.Generic.ICollection<Microsoft.VisualC.StlClr.GenericPair<uint,string>>.CopyTo(GenericPair<uint,string>[] _Dest, int _First)
        { 
            // copy [first, first + size) to _Dest
            TreeNode _P = this._Myhead;
            // Uses the same backward fill as the KeyValuePair CopyTo: the last node lands at
            // _Dest[_First + _Mysize - 1] and the first at _Dest[_First].
            for (int _N = this._Mysize; 0 <= --_N; )
            {
                _P = _P.prev_node();
                _Dest[_N + _First] = _P._Value;
            }
        } 

        IEnumerator<GenericPair<uint,string>> System.Collections.Generic.IEnumerable<Microsoft.VisualC.StlClr.GenericPair<uint,string>>.GetEnumerator()
        { 
            // return iterator for sequence
            return new TreeEnumerator<uint, GenericPair<uint, string>>(this._Myhead._Left);
        } 

        void System.Collections.Generic.ICollection<Microsoft.VisualC.StlClr.GenericPair<uint,string>>.Add(GenericPair<uint,string> _Val)
        {
            // insert _Val
            GenericPair<TreeNode, bool> _Pr = default(GenericPair<TreeNode, bool>);

            // The insertion flag is ignored, as in the base Add overloads.
            insert_node(ref _Pr, _Val);
        } 

        void System.Collections.Generic.ICollection<Microsoft.VisualC.StlClr.GenericPair<uint,string>>.Clear()
        {
            // erase all
            clear();
        } 

        [return: MarshalAs(UnmanagedType.U1)]
        bool System.Collections.Generic.ICollection<Microsoft.VisualC.StlClr.GenericPair<uint,string>>.Contains(GenericPair<uint,string> _Val)
        {
            // return true if _Val in set
            for (TreeNode _P = _Myhead._Left; false == (_P == _Myhead); _P = _P.next_node())
            {
                // Linear comparison of the whole pair with GenericPair.Equals, ending when the
                // walk returns to _Myhead.
                if (_Val.Equals(_P._Value))
                {
                    return (true);
                }
            }
            return (false);
        }

        [return: MarshalAs(UnmanagedType.U1)]
        bool System.Collections.Generic.ICollection<Microsoft.VisualC.StlClr.GenericPair<uint,string>>.Remove(GenericPair<uint,string> _Val)
        {
            // erase _Val
            for (TreeNode _P = _Myhead._Left; _P != _Myhead; _P = _P.next_node())
            {
                if (_Val.first.Equals(_P._Value.first)
                    && _Val.second.Equals(_P._Value.second))
                {
                    // Erases the first node that matches on both key and value, then returns at
                    // once.
                    erase_node(_P);
                    return (true);
                }
            }
            return (false);
        }
    }
}

/*
 * Bidirectional iterator over a tree of uint-to-string pairs that holds one node reference and
 * moves by asking that node for its neighbour. The explicit interface members forward to or
 * duplicate the public ones, so code holding the iterator through the interfaces and code holding
 * the struct get the same results. Equality is only defined between iterators whose nodes report
 * the same non-null container, and any other comparison throws. Element access returns a ref into
 * the node's stored pair, so writes through the iterator change the container's entry in place.
 */
using Microsoft.VisualC.StlClr;
using Microsoft.VisualC.StlClr.Generic;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace cliext
{
    // TEMPLATE CLASS iterator
    internal struct TreeIterator : IBidirectionalIterator<GenericPair<uint, string>>
    {
        /// <summary>
        /// Current position. When it is null, valid returns false, and next, prev and element
        /// access all dereference null.
        /// </summary>
        internal cliext.impl.TreeNode _Mynode;

        // CONSTRUCT FROM CONST_ITERATOR
        public TreeIterator(ContainerBidirectionalIterator<GenericPair<uint, string>> _Right)
        {
            // The cast throws InvalidCastException if the source iterator's node is not a
            // TreeNode.
            _Mynode = (impl.TreeNode)_Right.get_node();
        }

        // CONSTRUCT WITH NODE
        public TreeIterator(impl.TreeNode _Node)
        {
            _Mynode = _Node;
        }

        // CONVERSION BETWEEN ITERATOR AND CONST_ITERATOR
        [SpecialName]
        public void op_Implicit(ref ContainerBidirectionalIterator<GenericPair<uint, string>> e)
        {
            // The converted iterator wraps the same node object, so both iterators address the
            // same element.
            e = new ContainerBidirectionalIterator<GenericPair<uint, string>>(this._Mynode);
        }

        int IBaseIterator<GenericPair<uint, string>>.get_bias()
        {
            return get_bias();
        }

        object IBaseIterator<GenericPair<uint, string>>.get_node()
        {
            return get_node();
        }

        [return: MarshalAs(UnmanagedType.U1)]
        bool IBaseIterator<GenericPair<uint, string>>.valid()
        {
            return valid();
        }

        object IBaseIterator<GenericPair<uint, string>>.container()
        {
            return container();
        }

        void IBaseIterator<GenericPair<uint, string>>.next()
        {
            next();
        }

        [return: MarshalAs(UnmanagedType.U1)]
        bool IInputIterator<GenericPair<uint, string>>.equal_to(IInputIterator<GenericPair<uint, string>> _Right)
        {
            return equal_to(_Right);
        }

        ref GenericPair<uint, string> IInputIterator<GenericPair<uint, string>>.get_cref()
        {
            return ref this._Mynode._Value;
        }

        ref GenericPair<uint, string> IOutputIterator<GenericPair<uint, string>>.get_ref()
        {
            return ref get_ref();
        }

        void IBidirectionalIterator<GenericPair<uint, string>>.prev()
        {
            prev();
        }

        public int get_bias()
        {
            // Tree positions carry no offset, so the bias is always zero. The interface overload
            // of equal_to relies on this when it requires a zero bias on the other iterator.
            return 0;
        }

        public object get_node()
        {
            return this._Mynode;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool valid()
        {
            return (this.container() != null);
        }

        public object container()
        {
            impl.TreeNode _Node = this._Mynode;
            return ((_Node == null) ? null : _Node.container());
        }

        public void next()
        {
            this._Mynode = this._Mynode.next_node();
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool equal_to(ref TreeIterator _Right)
        {
            // Both iterators must belong to the same non-null container. Comparing across
            // containers, or from an unbound iterator, throws ArgumentException instead of
            // returning false.
            if (this.container() != null
                && this.container() == _Right.container())
            {
                return (this._Mynode == _Right._Mynode);
            }
            else
            {
                throw new ArgumentException();
            }
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool equal_to(IInputIterator<GenericPair<uint, string>> _Right)
        {
            if (this.container() != null
                && this.container() == _Right.container())
            {
                // Besides sharing the container, the other iterator must have zero bias and hold
                // the very same node object, compared by reference.
                return (0 == _Right.get_bias() && (object)this._Mynode == _Right.get_node());
            }
            else
            {
                throw new ArgumentException();
            }
        }

        public ref GenericPair<uint, string> get_cref()
        {
            return ref this._Mynode._Value;
        }

        public ref GenericPair<uint, string> get_ref()
        {
            // Returns the same ref as get_cref, so nothing is read-only and assigning through
            // either one changes the stored pair.
            return ref this._Mynode._Value;
        }

        public void prev()
        {
            this._Mynode = this._Mynode.prev_node();
        }

        [SpecialName]
        public static ref GenericPair<uint, string> op_MemberSelection(ref TreeIterator _Left)
        {
            return ref _Left._Mynode._Value;
        }

        // ITERATOR ARITHMETIC
        [SpecialName]
        public static TreeIterator op_Increment(ref TreeIterator _Left)
        {
            // Advances the caller's variable through the ref and then returns a copy of it, so
            // writing _Cur = op_Increment(ref _Cur) just reassigns the value that has already
            // moved.
            _Left._Mynode = _Left._Mynode.next_node();
            return _Left;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        [SpecialName]
        public bool op_Equality(ref TreeIterator _Right)
        {
            return equal_to(ref _Right);
        }

        [return: MarshalAs(UnmanagedType.U1)]
        [SpecialName]
        public bool op_Inequality(ref TreeIterator _Right)
        {
            return !equal_to(ref _Right);
        }
    }
}

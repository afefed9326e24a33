// The ordered tree under the STL/CLR map instantiation (cliext.impl.TreeBase/TreeNode), missing from the
// decompiled files: an ordered binary tree with a head node whose _Left/_Right are the first/last nodes and whose
// _Parent is the root, as TreeMapBase, TreePairCollection and TreeIterator walk it. Keys are unique (map).
using System;
using System.Collections;
using System.Collections.Generic;
using Microsoft.VisualC.StlClr;

namespace cliext.impl
{
    /// <summary>
    /// A tree node, or the container's head node when _Head is set. The head holds no value, and a
    /// node's _Mycont is set to null when it leaves its container.
    /// </summary>
    internal class TreeNode
    {
        internal TreeNode _Left;
        internal TreeNode _Right;
        internal TreeNode _Parent;
        internal GenericPair<uint, string> _Value;
        internal readonly bool _Head;
        internal TreeBase _Mycont;

        internal TreeNode(TreeBase cont, GenericPair<uint, string> value, bool head)
        {
            _Mycont = cont;
            _Value = value;
            _Head = head;
        }

        public TreeBase container() => _Mycont;

        /// <summary>
        /// Returns the in-order successor. Example with root 5 and children 2 and 8: the next of 2
        /// climbs to 5 because 2 is a left child, and the next of 8 climbs past 5 to the head,
        /// which marks the end. The head's own next is the first node.
        /// </summary>
        public TreeNode next_node()
        {
            if (_Head)
                return _Left;
            if (_Right != null)
            {
                var n = _Right;
                while (n._Left != null) n = n._Left;
                return n;
            }
            TreeNode x = this, p = _Parent;
            while (!p._Head && x == p._Right) { x = p; p = p._Parent; }
            return p;
        }

        /// <summary>
        /// Mirror of next_node: the head's previous is the last node, and stepping back from the
        /// first node reaches the head.
        /// </summary>
        public TreeNode prev_node()
        {
            if (_Head)
                return _Right;
            if (_Left != null)
            {
                var n = _Left;
                while (n._Right != null) n = n._Right;
                return n;
            }
            TreeNode x = this, p = _Parent;
            while (!p._Head && x == p._Left) { x = p; p = p._Parent; }
            return p;
        }
    }

    /// <summary>
    /// The root hangs from the head's _Parent and has the head as its parent, which is what stops
    /// the climbs in next_node and prev_node. No rebalancing is done on insert or erase.
    /// </summary>
    internal class TreeBase : ICloneable, IDisposable, IEnumerable
    {
        internal TreeNode _Myhead;
        internal int _Mysize;

        public TreeBase()
        {
            _Myhead = new TreeNode(this, null, true);
            // clear links the head to itself, which makes an empty tree where begin() and end()
            // sit on the same node.
            clear();
        }

        public TreeBase(TreeBase _Right) : this()
        {
            for (var p = _Right._Myhead._Left; p != _Right._Myhead; p = p.next_node())
            {
                var pr = default(GenericPair<TreeNode, bool>);
                // A new pair is made for each value, so the copy does not share pair objects with
                // the source.
                insert_node(ref pr, new GenericPair<uint, string>(p._Value.first, p._Value.second));
            }
        }

        public virtual object Clone() => new TreeBase(this);

        public void Dispose() => clear();

        public int size() => _Mysize;

        public void clear()
        {
            // The p != null test covers the first call from the constructor, when the head's links
            // are still unset. Each node is detached by clearing _Mycont, and its own links are
            // left as they were.
            for (var p = _Myhead._Left; p != null && p != _Myhead; p = p.next_node())
                p._Mycont = null;
            _Myhead._Parent = null;
            _Myhead._Left = _Myhead;
            _Myhead._Right = _Myhead;
            _Mysize = 0;
        }

        /// <summary>Inserts the value unless its key is there: the result is the key's node and whether it is new.</summary>
        public void insert_node(ref GenericPair<TreeNode, bool> _Result, GenericPair<uint, string> _Val)
        {
            // Plain search-tree descent from the root: smaller keys go left and larger keys go
            // right. Inserting 5, 2, 8 makes 5 the root, with 2 on its left and 8 on its right.
            TreeNode parent = _Myhead, p = _Myhead._Parent;
            bool left = true;
            while (p != null)
            {
                if (_Val.first == p._Value.first)
                {
                    // A duplicate key keeps the existing value and returns its node with false.
                    _Result = new GenericPair<TreeNode, bool>(p, false);
                    return;
                }
                parent = p;
                left = _Val.first < p._Value.first;
                p = left ? p._Left : p._Right;
            }
            var node = new TreeNode(this, _Val, false) { _Parent = parent };
            if (parent == _Myhead) _Myhead._Parent = node;
            else if (left) parent._Left = node;
            else parent._Right = node;
            _Mysize++;
            // The head's first and last links are recomputed from the root after each change.
            UpdateEnds();
            _Result = new GenericPair<TreeNode, bool>(node, true);
        }

        public TreeIterator begin() => new TreeIterator(_Myhead._Left);

        public TreeIterator end() => new TreeIterator(_Myhead);

        public TreeIterator find(uint _Keyval)
        {
            var p = _Myhead._Parent;
            while (p != null && p._Value.first != _Keyval)
                p = _Keyval < p._Value.first ? p._Left : p._Right;
            // A missing key gives an iterator on the head, the same as end().
            return new TreeIterator(p ?? _Myhead);
        }

        public int count(uint _Keyval) => find(_Keyval)._Mynode == _Myhead ? 0 : 1;

        public int erase(uint _Keyval)
        {
            var node = find(_Keyval)._Mynode;
            if (node == _Myhead)
                return 0;
            erase_node(node);
            return 1;
        }

        public void erase_node(TreeNode _Node)
        {
            // Example: erasing root 5 with children 2 and 8, where 8 has no left child. The next
            // node is 8, Replace(8, null) clears 5's right link, 8 adopts 2 and 5's now-empty
            // right side, and then 8 takes 5's place as root.
            if (_Node._Left != null && _Node._Right != null)
            {
                // Two children: the next node (no left child) takes this node's place in the tree.
                var next = _Node._Right;
                while (next._Left != null) next = next._Left;
                Replace(next, next._Right);
                next._Left = _Node._Left; next._Left._Parent = next;
                next._Right = _Node._Right; if (next._Right != null) next._Right._Parent = next;
                Replace(_Node, next);
            }
            else
            {
                // With at most one child, that child (or null) takes the node's place.
                Replace(_Node, _Node._Left ?? _Node._Right);
            }
            _Node._Mycont = null;
            _Mysize--;
            UpdateEnds();
        }

        // Puts child where node hangs from its parent.
        private void Replace(TreeNode node, TreeNode child)
        {
            var parent = node._Parent;
            if (parent == _Myhead) _Myhead._Parent = child;
            else if (parent._Left == node) parent._Left = child;
            else parent._Right = child;
            if (child != null) child._Parent = parent;
        }

        private void UpdateEnds()
        {
            var root = _Myhead._Parent;
            if (root == null)
            {
                // In an empty tree the head points to itself at both ends.
                _Myhead._Left = _Myhead._Right = _Myhead;
                return;
            }
            var min = root; while (min._Left != null) min = min._Left;
            var max = root; while (max._Right != null) max = max._Right;
            _Myhead._Left = min;
            _Myhead._Right = max;
        }

        /// <summary>
        /// On an empty tree the first node is the head, so MoveNext returns false at once.
        /// </summary>
        public IEnumerator GetEnumerator() => new TreeEnumerator<uint, GenericPair<uint, string>>(_Myhead._Left);
    }

    /// <summary>Walks the tree's values from a node to the head.</summary>
    internal class TreeEnumerator<TKey, TValue> : IEnumerator<TValue>
    {
        private readonly TreeNode _First;
        private TreeNode _Current;

        public TreeEnumerator(TreeNode _First_node) { _First = _First_node; }

        /// <summary>
        /// The value is cast through object, so this succeeds only when TValue is
        /// GenericPair&lt;uint, string&gt;.
        /// </summary>
        public TValue Current => (TValue)(object)_Current._Value;

        object IEnumerator.Current => Current;

        public bool MoveNext()
        {
            // A null _Current means the walk has not started. The first MoveNext lands on _First,
            // and later calls step to the successor until the head is reached.
            _Current = _Current == null ? _First : _Current.next_node();
            return !_Current._Head;
        }

        public void Reset() => _Current = null;

        public void Dispose() { }
    }

    /// <summary>The same walk as key/value pairs.</summary>
    internal class MapEnumerator : IEnumerator<KeyValuePair<uint, string>>
    {
        private readonly TreeEnumerator<uint, GenericPair<uint, string>> _Inner;

        public MapEnumerator(TreeNode _First_node) { _Inner = new TreeEnumerator<uint, GenericPair<uint, string>>(_First_node); }

        /// <summary>
        /// Builds a new KeyValuePair from the current pair on every read.
        /// </summary>
        public KeyValuePair<uint, string> Current => new KeyValuePair<uint, string>(_Inner.Current.first, _Inner.Current.second);

        object IEnumerator.Current => Current;

        public bool MoveNext() => _Inner.MoveNext();

        public void Reset() => _Inner.Reset();

        public void Dispose() { }
    }
}

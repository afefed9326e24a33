// Stand-in for the VC++ STL/CLR library (Microsoft.VisualC.STLCLR.dll): the .NET Framework's reference assemblies
// carry it, Mono does not. Only what 096_cliext's map instantiation uses: the pair type and the iterator
// interfaces of a bidirectional container, written from those callers.
using System;

namespace Microsoft.VisualC.StlClr
{
    /// <summary>A pair of values (STL/CLR's pair); equal when both members are equal.</summary>
    [Serializable]
    public class GenericPair<TValue1, TValue2>
    {
        public TValue1 first;
        public TValue2 second;

        public GenericPair() { }

        public GenericPair(TValue1 _Val1) { first = _Val1; }

        public GenericPair(TValue1 _Val1, TValue2 _Val2) { first = _Val1; second = _Val2; }

        public override bool Equals(object _Right) =>
            _Right is GenericPair<TValue1, TValue2> p && Equals(first, p.first) && Equals(second, p.second);

        public override int GetHashCode() => (first?.GetHashCode() ?? 0) ^ (second?.GetHashCode() ?? 0);
    }
}

namespace Microsoft.VisualC.StlClr.Generic
{
    public interface IBaseIterator<TValue>
    {
        int get_bias();
        object get_node();
        bool valid();
        object container();
        void next();
    }

    public interface IInputIterator<TValue> : IBaseIterator<TValue>
    {
        bool equal_to(IInputIterator<TValue> _Right);
        ref TValue get_cref();
    }

    public interface IOutputIterator<TValue> : IBaseIterator<TValue>
    {
        ref TValue get_ref();
    }

    public interface IForwardIterator<TValue> : IInputIterator<TValue>, IOutputIterator<TValue>
    {
    }

    public interface IBidirectionalIterator<TValue> : IForwardIterator<TValue>
    {
        void prev();
    }

    /// <summary>An iterator over a container's node, as a container hands it out.</summary>
    public class ContainerBidirectionalIterator<TValue>
    {
        private readonly object _Mynode;

        public ContainerBidirectionalIterator(object _Node) { _Mynode = _Node; }

        public object get_node() => _Mynode;
    }
}

/*
 * Holds a pair of untyped parent and child object references.
 */
using System;

namespace SizeCommandViewControl.MvvmBase
{
    class MediatorRelationship
    {
        public Object Parent { get; set; }
        public Object Child { get; set; }
    }
}

/*
 * Allows at most one registered instance per runtime type for the life of the process. The first
 * registration of a type records it under a lock, any later one throws NotSupportedException, and
 * types are never removed.
 */
using System;
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Debugging
{
    public static class ServicesDebugger
    {
        private static readonly object _locker = new object();
        private static readonly HashSet<Type> _createdTypes = new HashSet<Type>();

        public static void RegisterServiceCreation(object ofThis)
        {
            lock(_locker)
            {
                if(_createdTypes.Contains(ofThis.GetType()))
                    throw new NotSupportedException($"Only one instance of type {ofThis.GetType().Name} can be created.");
                _createdTypes.Add(ofThis.GetType());
            }
        }
    }
}

/*
 * Builds a two-way map between local model types and storage types, using the TypeMappingAttribute
 * on each type in one assembly. Lookups from storage type to local type can be exact, or can walk
 * up the storage type's base classes until a mapped class is found.
 */
using LanreFen.BlueFire.Core.Attributes;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace LanreFen.BlueFire.Core.Conversion
{
    public class TypeMapper
    {
        private readonly Dictionary<Type, Type> _localTypeToStorageType;
        private readonly Dictionary<Type, Type> _storageTypeToLocalType;

        public TypeMapper(Assembly localTypeAssembly)
        {
            // Only attributes declared directly on a type count (inherit is false). If two local
            // types name the same StorageType, ToDictionary throws, so each storage type maps to
            // exactly one local type.
            _storageTypeToLocalType = localTypeAssembly.GetTypes()
                .Where(t => Attribute.IsDefined(t, typeof(TypeMappingAttribute), false))
                .ToDictionary(t => t.GetCustomAttribute<TypeMappingAttribute>(false).StorageType);

            // The reverse map cannot have duplicate keys, because each value came from a different
            // type returned by GetTypes.
            _localTypeToStorageType = _storageTypeToLocalType.ToDictionary(kvp => kvp.Value, kvp => kvp.Key);
        }

        public bool CanConvertRecursive(Type storageType)
        {
            // The recursion ends at object, so a storage type with no mapped ancestor returns
            // false. For example, with C : B : A and only B mapped, the walk checks C, then B, and
            // returns true.
            if (storageType == typeof(object))
            {
                return false;
            }
            if (_storageTypeToLocalType.ContainsKey(storageType))
            {
                return true;
            }
            return CanConvertRecursive(storageType.BaseType);
        }

        public bool TryGetLocalModelType(Type storageType, out Type localType)
        {
            return _storageTypeToLocalType.TryGetValue(storageType, out localType);
        }

        public bool RecursiveGetLocalModelType(Type storageType, out Type localType)
        {
            localType = null;
            // Same base-class walk as CanConvertRecursive, but it returns the local type of the
            // nearest mapped ancestor. On failure localType is null.
            if (storageType == typeof(object))
            {
                return false;
            }
            if (_storageTypeToLocalType.TryGetValue(storageType, out localType))
            {
                return true;
            }
            return RecursiveGetLocalModelType(storageType.BaseType, out localType);
        }

        public bool TryGetStorageType(Type localType, out Type storageType)
        {
            return _localTypeToStorageType.TryGetValue(localType, out storageType);
        }
    }
}

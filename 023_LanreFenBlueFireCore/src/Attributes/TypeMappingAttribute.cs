/*
 * Class-only attribute that holds one storage Type, set in its constructor and read-only
 * afterwards.
 */
using System;

namespace LanreFen.BlueFire.Core.Attributes
{
    [AttributeUsage(AttributeTargets.Class)]
    public class TypeMappingAttribute : Attribute
    {
        public Type StorageType { get; }
        
        public TypeMappingAttribute(Type storageType)
        {
            this.StorageType = storageType;
        }
    }
}

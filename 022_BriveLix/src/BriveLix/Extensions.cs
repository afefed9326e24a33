using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using PcdQdas_ObjectLibrary;

namespace BriveLix
{
    /// <summary>
    /// A fairly extensible way of copying objects. Includes a way of determining if it can deep copy. Also, includes an extension which allows you to pass in the type
    /// just to make it a little more convenient.
    /// </summary>
    public static class Copier
    {
        /// <summary>
        /// Does a deep copy of an Array
        /// </summary>
        /// <param name="sourceArray">The source array.</param>
        /// <returns>System.Array.</returns>
        static Array deepCopyArray(Array sourceArray)
        {
            // An empty array copies to a new empty array.
            if (sourceArray.Length <= 0)
            {
                return Array.CreateInstance(sourceArray.GetType().GetElementType(), 0);
            }

            Array targetArray = Array.CreateInstance(sourceArray.GetType().GetElementType(), sourceArray.Length);
            for (int i = 0; i < sourceArray.Length; i++)
            {
                // Each element is deep-copied recursively.
                object newObj = DeepCopy(sourceArray.GetValue(i));
                targetArray.SetValue(newObj, i);
            }

            return targetArray;
        }

        /// <summary>
        /// Does a deep copy of a generic collection
        /// </summary>
        /// <param name="sourceGeneric">The source generic.</param>
        /// <returns>object.</returns>
        static object deepCopyGenericType(object sourceGeneric)
        {
            try
            {
                // Lists are tried first; a non-list makes the code below throw and falls through
                // to the dictionary attempt.
                System.Collections.IList sourceList = sourceGeneric as System.Collections.IList;
                if (sourceList != null && sourceList.Count <= 0)
                {
                    return Activator.CreateInstance(sourceList.GetType());
                }

                // The copy is built with the parameterless constructor of the source's own type.
                System.Collections.IList targetSourceList = Activator.CreateInstance(sourceList.GetType()) as System.Collections.IList;

                foreach (object obj in sourceList)
                {
                    targetSourceList?.Add(DeepCopy(obj));
                }
                return targetSourceList;
            }
            catch (Exception)
            {
                try
                {
                    System.Collections.IDictionary sourceDict = sourceGeneric as System.Collections.IDictionary;
                    if (sourceDict != null && sourceDict.Count <= 0)
                    {
                        return Activator.CreateInstance(sourceDict.GetType());
                    }

                    // Dictionary keys are copied by reference; values are
                    // deep-copied.
                    System.Collections.IDictionary targetSourceCollection = Activator.CreateInstance(sourceDict.GetType()) as System.Collections.IDictionary;

                    foreach (object key in sourceDict.Keys)
                    {
                        if (targetSourceCollection != null)
                            targetSourceCollection[key] = DeepCopy(sourceDict[key]);
                    }
                    return targetSourceCollection;
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Value types return as the boxed source; ICloneable objects use their own Clone, so depth
        /// depends on that method.
        /// </summary>
        public static object DeepCopy(object sourceObject)
        {
            if (sourceObject == null)
                return null;

            Type objectType = sourceObject.GetType();

            if (objectType.IsValueType)
            {
                return sourceObject;
            }
            else if (objectType.IsArray)
            {
                return deepCopyArray(sourceObject as Array);

            }
            else if (objectType.IsGenericType)
            {
                return deepCopyGenericType(sourceObject);
            }
            else if (sourceObject is ICloneable)
            {
                return (sourceObject as ICloneable).Clone();
            }

            // Requires a public parameterless constructor, otherwise this throws.
            object targetObject = Activator.CreateInstance(objectType);

            // Get the fields of this specific class, get public, protected and private instance fields.
            foreach (var memberInfo in objectType.GetMembers(BindingFlags.DeclaredOnly | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic))
            {
                switch (memberInfo.MemberType)
                {
                    case MemberTypes.Field:
                        FieldInfo fi = (FieldInfo)memberInfo;
                        object sourceFieldValue = fi.GetValue(sourceObject);
                        fi.SetValue(targetObject, DeepCopy(sourceFieldValue));
                        break;
                    case MemberTypes.Property:
                        PropertyInfo pi = (PropertyInfo)memberInfo;

                        // Only properties with a public setter are copied; read-only ones are left
                        // as constructed.
                        if (pi.GetSetMethod(false) != null)
                        {
                            var sourcePropertyValue = pi.GetValue(sourceObject, null);
                            pi.SetValue(targetObject, DeepCopy(sourcePropertyValue), null);
                        }

                        break;
                }
            }

            return targetObject;
        }
    }

    public static class ExtensionMethods
    {
        /// <summary>
        /// This make deep copying pretty easy.
        /// </summary>
        public static classCharacteristicData DeepCopy(this classCharacteristicData data)
        {
            return Copier.DeepCopy(data) as classCharacteristicData;
        }
    }
}

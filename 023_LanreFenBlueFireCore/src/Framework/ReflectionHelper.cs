/*
 * Reflection helpers that find and use instance constructors, properties, fields and methods of
 * any visibility. Lookups by name start at the runtime type and recurse through base types until a
 * match is found, and return null when the hierarchy runs out. The collection methods gather
 * members from the type and then from each base class, adding only members not found yet. The
 * typed getters and setters build on the name lookups: when the member is missing they return
 * default or do nothing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace LanreFen.BlueFire.Core.Framework;

public static class ReflectionHelper
{
    /// <summary>
    ///     Retrieves a matching constructor
    ///     from a type with the expected args
    /// </summary>
    public static bool TryGetConstructor(Type type, out ConstructorInfo? info)
    {
        // Only a parameterless instance constructor, public or not, is matched.
        info = type.GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public, null, Array.Empty<Type>(), null);
        var hasCtor = info != null;
        return hasCtor;
    }

    /// <summary>
    ///     Retrieves a matching constructor
    ///     from a type with the expected args
    /// </summary>
    public static bool TryGetConstructor(Type type, out ConstructorInfo? info, params Type[] arguments)
    {
        // The argument types must match the constructor's parameter types exactly; an empty list
        // behaves like the overload above.
        info = type.GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public, null, arguments, null);
        var hasCtor = info != null;
        return hasCtor;
    }

    /// <summary>
    /// True when the runtime type equals type, when type derives from it, or when it is assignable
    /// to type; for example, a string item checked against object matches through the last test.
    /// </summary>
    public static bool IsOfType(this object item, Type type)
    {
        var objType = item.GetType();

        if (objType == type)
        {
            return true;
        }

        if (type.IsSubclassOf(objType))
        {
            return true;
        }

        if (type.IsAssignableFrom(objType))
        {
            return true;
        }

        return false;
    }

    /// <summary>
    /// Extension on type2: true when the two types are equal, when type1 derives from type2, or
    /// when type2 is assignable to type1.
    /// </summary>
    public static bool IsOfType(this Type type2, Type type1)
    {
        if (type1 == type2)
        {
            return true;
        }

        if (type1.IsSubclassOf(type2))
        {
            return true;
        }

        if (type1.IsAssignableFrom(type2))
        {
            return true;
        }

        return false;
    }

    public static PropertyInfo? GetProperty(object ofObject, string propertyName)
    {
        return GetProperty(ofObject.GetType(), propertyName);
    }

    public static PropertyInfo? GetProperty(Type type, string propertyName)
    {
        // The recursion ends here once it steps past object, whose BaseType is null.
        if (type == null!)
        {
            return null;
        }

        var propInfo = type.GetProperty(propertyName, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
        if (propInfo != null)
        {
            return propInfo;
        }

        // Walking the base types explicitly also reaches private properties declared in base
        // classes, which an instance lookup on the derived type does not return.
        return GetProperty(type.BaseType!, propertyName);
    }

    public static List<PropertyInfo> GetProperties(object ofObject)
    {
        return GetProperties(ofObject.GetType());
    }

    public static List<PropertyInfo> GetProperties(Type type)
    {
        var propInfos = new List<PropertyInfo>();

        // The first call returns public and non-public members visible from the type, inherited
        // ones included; private members of base classes come only from the loop below.
        propInfos.AddRange(type.GetProperties(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public));

        while (type.BaseType != null)
        {
            type = type.BaseType;
            // Properties are compared by module and metadata token, because one property found
            // through different types may not give equal PropertyInfo objects.
            propInfos.AddRange(type.GetProperties(BindingFlags.Instance | BindingFlags.NonPublic)
                .Where(prop => !propInfos.Any(known => known.Module == prop.Module && known.MetadataToken == prop.MetadataToken))
                .ToArray());
        }

        return propInfos;
    }

    public static List<PropertyInfo> GetProperties<T>(Type type) where T : Attribute
    {
        var propInfos = new List<PropertyInfo>();

        // Same walk as GetProperties, keeping only properties that carry attribute T.
        propInfos.AddRange(type
            .GetProperties(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public)
            .Where(prop => prop.GetCustomAttribute(typeof(T)) != null));

        while (type.BaseType != null)
        {
            type = type.BaseType;
            propInfos.AddRange(type
                .GetProperties(BindingFlags.Instance | BindingFlags.NonPublic)
                .Where(prop => prop.GetCustomAttribute(typeof(T)) != null)
                .Where(prop => !propInfos.Any(known => known.Module == prop.Module && known.MetadataToken == prop.MetadataToken))
                .ToArray());
        }

        return propInfos;
    }

    public static FieldInfo? GetField(object ofObject, string fieldName)
    {
        return GetField(ofObject.GetType(), fieldName);
    }

    public static FieldInfo? GetField(Type type, string fieldName)
    {
        if (type == null!)
        {
            return null;
        }

        var fieldInfo = type.GetField(fieldName, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
        if (fieldInfo != null)
        {
            return fieldInfo;
        }

        return GetField(type.BaseType!, fieldName);
    }

    public static MethodInfo? GetMethod(object ofObject, string methodName)
    {
        return GetMethod(ofObject.GetType(), methodName);
    }

    public static MethodInfo? GetMethod(Type type, string methodName)
    {
        if (type == null!)
        {
            return null;
        }

        var methodInfo = type.GetMethod(methodName, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
        if (methodInfo != null)
        {
            return methodInfo;
        }

        // If several overloads share the name at one level, GetMethod throws
        // AmbiguousMatchException rather than picking one.
        return GetMethod(type.BaseType!, methodName);
    }

    public static List<FieldInfo> GetFields(object ofObject)
    {
        return GetFields(ofObject.GetType());
    }

    public static List<FieldInfo> GetFields(Type type)
    {
        var fields = new List<FieldInfo>();

        fields.AddRange(type.GetFields(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public));

        while (type.BaseType != null)
        {
            type = type.BaseType;
            fields.AddRange(type.GetFields(BindingFlags.Instance | BindingFlags.NonPublic)
                .Where(field => !fields.Any(known => known.Module == field.Module && known.MetadataToken == field.MetadataToken))
                .ToArray());
        }

        return fields;
    }

    public static T? GetField<T>(object ofObject, string fieldName)
    {
        var info = GetField(ofObject.GetType(), fieldName);
        if (info == null)
        {
            // A missing field gives default(T); a found field's value is cast to T.
            return default;
        }

        return (T)info.GetValue(ofObject)!;
    }

    public static T? GetProperty<T>(object ofObject, string fieldName)
    {
        var info = GetProperty(ofObject.GetType(), fieldName);
        if (info == null)
        {
            return default;
        }

        return (T)info.GetValue(ofObject)!;
    }

    public static void SetField<T>(object ofObject, string fieldName, T value)
    {
        var info = GetField(ofObject.GetType(), fieldName);
        if (info == null)
        {
            // A missing field is ignored silently, so a misspelled name changes nothing.
            return;
        }

        info.SetValue(ofObject, value);
    }

    public static void SetProperty<T>(object ofObject, string fieldName, T value)
    {
        var info = GetProperty(ofObject.GetType(), fieldName);
        if (info == null)
        {
            return;
        }

        info.SetValue(ofObject, value);
    }
}

/*
 * Writes any type whose name ends in Ref as the bare value of its AsString property, found by
 * reflection. It reads a JSON string back by calling that type's public single-string constructor.
 */
using System;
using System.IO;
using System.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BelleZa.SdcSchema.lanrefen;

/// <summary>
///     Converter used when Json.NET serializes object. It converts Ref objects to Id string of SDC entities and when
///     deserializing, converts a string to a Ref object with a specified Id
/// </summary>
public class SdcReferenceJsonConverter : JsonConverter
{
    /// <inheritdoc />
    public override void WriteJson(JsonWriter writer, object? value, JsonSerializer serializer)
    {
        if (value == null)
        {
            writer.WriteNull();
            return;
        }

        // Looked up by name on the runtime type on each call; a missing property throws rather
        // than falling back to default serialization.
        PropertyInfo? prop = value.GetType().GetProperty("AsString");
        if (prop == null)
        {
            throw new InvalidDataException("Type " + value.GetType().Name + " doesn't have an AsString property");
        }
        object? propValue = prop.GetValue(value);
        writer.WriteValue(propValue);
    }

    /// <inheritdoc />
    public override object? ReadJson(JsonReader reader, Type objectType, object? existingValue,
        JsonSerializer serializer)
    {
        // Reached only if ReadJson is called for a type that CanConvert rejects; JObject.Load
        // expects the reader to be at an object start.
        if (!CanConvert(objectType))
        {
            JObject jobject = JObject.Load(reader);
            return jobject.ToObject(objectType);
        }

        if (reader.TokenType == JsonToken.Null)
        {
            // A JSON null yields a null reference, not an empty Ref.
            return null;
        }

        if (reader.TokenType != JsonToken.String)
        {
            throw new InvalidDataException("Refs must be represented as a string");
        }

        ConstructorInfo? ctor = objectType.GetConstructor(new[] { typeof(string) });
        if (ctor == null)
        {
            throw new InvalidDataException("Type " + objectType.Name + " does not have a constructor that takes a string");
        }

        string? id = reader.Value as string;
        // The string token's value is passed to the constructor unchanged.
        return ctor.Invoke(new object?[] { id });
    }

    internal static bool CanConvertStatic(Type objectType)
    {
        // Matching is by name alone: for example, a type named UserRef qualifies whatever its
        // members are.
        return objectType.Name.EndsWith("Ref");
    }

    /// <inheritdoc />
    public override bool CanConvert(Type objectType)
    {
        return CanConvertStatic(objectType);
    }
}

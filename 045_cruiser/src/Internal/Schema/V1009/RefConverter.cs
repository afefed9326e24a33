/*
 * Maps every type whose name ends in "Ref" to one JSON string. Writing emits the value of its
 * AsString property. Reading accepts either a plain string or an object with a single "AsString"
 * member, and passes the string to the type's string constructor. These members are found by
 * reflection on each call.
 */
using System;
using System.IO;
using System.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Internal.Schema.V1009
{
    internal class RefConverter : JsonConverter
    {


        public override void WriteJson(JsonWriter writer, object? value, JsonSerializer serializer)
        {
            if (value == null)
            {
                writer.WriteNull();
                return;
            }

            var asStringProperty = value.GetType().GetProperty("AsString");
            if (asStringProperty == null)
            {
                throw new InvalidDataException("Type " + value.GetType().Name + " doesn't have an AsString property");
            }

            var str = asStringProperty.GetValue(value);

            writer.WriteValue(str);
        }

        public override object? ReadJson(JsonReader reader, Type objectType, object? existingValue, JsonSerializer serializer)
        {
            if (!CanConvert(objectType))
            {
                // For a type without the "Ref" suffix, the token must be a JSON object, which is
                // converted without the passed serializer.
                var unknown = JObject.Load(reader);
                return unknown.ToObject(objectType);
            }

            // A JSON null returns null before the constructor check, so even a Ref type that lacks
            // a string constructor reads null.
            if (reader.TokenType == JsonToken.Null)
            {
                return null;
            }

            var ctor = objectType.GetConstructor(new[] { typeof(string) });
            if (ctor == null)
            {
                throw new InvalidDataException("Type " + objectType.Name + " does not have a constructor that takes a string");
            }

            string str;

            if (reader.TokenType == JsonToken.StartObject)
            {
                reader.Read();
                if (reader.TokenType != JsonToken.PropertyName)
                {
                    throw new InvalidDataException("object without property?");
                }

                // The member name must be exactly "AsString", case included.
                if ((string)reader.Value! != "AsString")
                {
                    throw new InvalidDataException("Refs have to have an AsString property");
                }

                str = reader.ReadAsString()!;
                if (str == null)
                {
                    throw new InvalidDataException("Refs cannot have null as their AsString value");
                }

                if (reader.TokenType == JsonToken.EndObject)
                {
                    throw new InvalidDataException("object without property?");
                }
                reader.Read();
                // Example: {"AsString":"a1"} reads as "a1", while {"AsString":"a1","x":1} throws
                // here.
                if (reader.TokenType != JsonToken.EndObject)
                {
                    throw new InvalidDataException("Refs can only have an AsString property");
                }
            }
            else if (reader.TokenType == JsonToken.String)
            {
                str = (string)reader.Value!;
            }
            else
            {
                throw new InvalidDataException("Refs must be represented as a strings or objects");
            }

            return ctor.Invoke(new object?[] { str });
        }

        internal static bool CanConvertStatic(Type objectType)
        {
            // A pure name test: "OrderRef" matches, while "Reference" does not because it ends in
            // "nce".
            return objectType.Name.EndsWith("Ref");
        }

        public override bool CanConvert(Type objectType)
        {
            return CanConvertStatic(objectType);
        }
    }
}

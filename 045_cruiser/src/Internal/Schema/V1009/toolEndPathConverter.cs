/*
 * Newtonsoft.Json converter that writes a ToolEndPath as the string from its ToString and reads a
 * string back through the target type's string constructor. The round trip holds only if that
 * constructor accepts what ToString produces.
 */
using System;
using System.IO;
using System.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Internal.Schema.V1009
{
    class ToolEndPathConverter : JsonConverter
    {
        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            if (value is null)
            {
                writer.WriteNull();
            }
            else if (value is ToolEndPath toolEndPath)
            {
                writer.WriteValue(toolEndPath.ToString());
            }
            else
            {
                throw new InvalidDataException("Type " + value.GetType().Name + " isn't a ToolEndPath??");
            }
        }

        public override object? ReadJson(JsonReader reader, Type objectType, object? existingValue, JsonSerializer serializer)
        {
            // Null tokens read back as null, matching what WriteJson writes for a null value.
            if (reader.TokenType == JsonToken.Null)
            {
                return null;
            }

            // Any token other than null or a string, such as an object or a number, is rejected.
            if (reader.TokenType != JsonToken.String)
            {
                throw new InvalidDataException("ToolEndPath must be represented as a string");
            }

            // Looks for a public instance constructor taking exactly one string.
            var constructor = objectType.GetConstructor(new[] { typeof(string) });
            if (constructor is null)
            {
                throw new InvalidDataException("Type " + objectType.Name + " does not have a constructor that takes a string");
            }

            var value = reader.Value as string;

            // Exceptions thrown inside the constructor reach the caller wrapped in
            // TargetInvocationException.
            return constructor.Invoke(new[] { value });
        }

        public override bool CanConvert(Type objectType)
        {
            return objectType == typeof(ToolEndPath);
        }
    }
}

/*
 * Converts SdcDateTime and ISdcDateTime to and from JSON. It writes an object carrying timestampMs
 * and asString, and reads a null, a date string, a date token or such an object back into an
 * SdcDateTime.
 */
using System;
using System.IO;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen;

internal class SdcDateTimeConverter : JsonConverter
{
    public override void WriteJson(JsonWriter writer, object? value, JsonSerializer serializer)
    {
        if (value == null)
        {
            writer.WriteNull();
            return;
        }

        if (value is SdcDateTime sdcTime)
        {
            writer.WriteStartObject();
            writer.WritePropertyName("timestampMs");
            writer.WriteValue(sdcTime.TimestampMs);
            writer.WritePropertyName("asString");
            writer.WriteValue(sdcTime.AsDateTime);
            writer.WriteEndObject();
            return;
        }

        throw new InvalidDataException("Type " + value.GetType().Name + " isn't an SdcDateTime??");
    }

    public override object? ReadJson(JsonReader reader, Type objectType, object? existingValue,
        JsonSerializer serializer)
    {
        if (reader.TokenType == JsonToken.Null)
        {
            // Null is read as a default SdcDateTime, not as null.
            return new SdcDateTime();
        }

        if (reader.TokenType == JsonToken.String)
        {
            var stringTime = reader.Value as string;
            // Parsing follows the current culture.
            if (!DateTime.TryParse(stringTime, out DateTime datetime))
            {
                throw new JsonSerializationException("Invalid date time format");
            }
            return new SdcDateTime(datetime);
        }

        if (reader.TokenType == JsonToken.StartObject)
        {
            // populate the object from its JSON properties
            SdcDateTime sdtime = new SdcDateTime();

            // Populate consumes the object's tokens and sets the matching properties on the new
            // instance.
            serializer.Populate(reader, sdtime);
            return sdtime;
        }

        // Date tokens appear when the reader's DateParseHandling has already turned an ISO string
        // into a DateTime; strings reach the branch above only when it has not.
        if (reader.TokenType != JsonToken.Date)
        {
            throw new JsonSerializationException("Invalid SdcDateTime representation");
        }
        // read the date into the object
        return new SdcDateTime((DateTime)reader.Value!);
    }

    public override bool CanConvert(Type objectType)
    {
        // Only exact matches count: a type deriving from SdcDateTime is not picked up.
        return objectType == typeof(SdcDateTime) || objectType == typeof(ISdcDateTime);
    }
}

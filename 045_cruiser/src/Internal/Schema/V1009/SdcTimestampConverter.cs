/*
 * Converts SdcTimestamp to and from a JSON date through its AsDateTime property and its DateTime
 * constructor. The file also holds TakeAllButLast, a LINQ-style helper.
 */
using System;
using Newtonsoft.Json;
using System.IO;

namespace Internal.Schema.V1009
{
    internal class SdcTimestampConverter : JsonConverter
    {
        public override void WriteJson(JsonWriter writer, object? value, JsonSerializer serializer)
        {
            if (value == null)
            {
                writer.WriteNull();
                return;
            }

            if (value is cruiser.lanrefen.st.v1_0_0.SdcTimestamp ts)
            {
                // The DateTime is formatted by the serializer's date settings, which the shared
                // settings make ISO in UTC.
                writer.WriteValue(ts.AsDateTime);
                return;
            }

            throw new InvalidDataException("Type " + value.GetType().Name + " isn't an SdcTimestamp??");
        }


        public override object? ReadJson(JsonReader reader, Type objectType, object? existingValue, JsonSerializer serializer)
        {
            if (reader.TokenType == JsonToken.Null)
            {
                // A JSON null reads as a default-constructed timestamp, never as null.
                return new cruiser.lanrefen.st.v1_0_0.SdcTimestamp();
            }

            // Relies on the reader having parsed the date string into a Date token. A string it
            // did not recognise as a date arrives as a String token and is rejected.
            if (reader.TokenType != JsonToken.Date)
            {
                throw new InvalidDataException("SdcTimestamp must be represented as a string");
            }

            return new cruiser.lanrefen.st.v1_0_0.SdcTimestamp((DateTime) reader.Value!);

        }

        public override bool CanConvert(Type objectType)
        {
            return objectType == typeof(cruiser.lanrefen.st.v1_0_0.SdcTimestamp);
        }
    }

    public static class LinqExtensionForStandard2_0
    {
        /// <summary>
        /// Lazily yields every element except the last by holding one item back. For example,
        /// [1,2,3] yields 1 and 2, while an empty or one-element sequence yields nothing.
        /// </summary>
        public static System.Collections.Generic.IEnumerable<T> TakeAllButLast<T>(this System.Collections.Generic.IEnumerable<T> source)
        {
            var it = source.GetEnumerator();
            bool hasRemainingItems = false;
            bool isFirst = true;
            T item = default(T)!;
            do
            {
                hasRemainingItems = it.MoveNext();
                if (hasRemainingItems)
                {
                    if (!isFirst) yield return item;
                    item = it.Current;
                    isFirst = false;
                }
            } while (hasRemainingItems);
        }
    }
}

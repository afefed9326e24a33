/*
 * Newtonsoft.Json converter for SdcVector2, SdcVector3, SdcVector4 and SdcQuaternion. Writing
 * produces an object holding one array, "data" for vectors and "xyzw" for the quaternion, with as
 * many elements as the type's dimension. Reading accepts that object form, which the serializer
 * populates into a new instance, or a bare array of exactly that length. JSON null gives a default
 * instance rather than null, so a written null reads back as a non-null value.
 */
using System;
using System.IO;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using cruiser.lanrefen.mt.v1_0_0;

namespace Internal.Schema.V1009
{

    class SdcVectorConverter : JsonConverter
    {
        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            if (value is null)
            {
                writer.WriteNull();
            }
            else if (value is SdcVector2 vector2)
            {
                writer.WriteStartObject();
                writer.WritePropertyName("data");
                writer.WriteStartArray();
                // Only the first two entries of Data are written, in index order.
                writer.WriteValue(vector2.Data[0]);
                writer.WriteValue(vector2.Data[1]);
                writer.WriteEndArray();
                writer.WriteEndObject();
            }
            else if (value is SdcVector3 vector3)
            {
                writer.WriteStartObject();
                writer.WritePropertyName("data");
                writer.WriteStartArray();
                writer.WriteValue(vector3.Data[0]);
                writer.WriteValue(vector3.Data[1]);
                writer.WriteValue(vector3.Data[2]);
                writer.WriteEndArray();
                writer.WriteEndObject();
            }
            else if (value is SdcVector4 vector4)
            {
                writer.WriteStartObject();
                writer.WritePropertyName("data");
                writer.WriteStartArray();
                writer.WriteValue(vector4.Data[0]);
                writer.WriteValue(vector4.Data[1]);
                writer.WriteValue(vector4.Data[2]);
                writer.WriteValue(vector4.Data[3]);
                writer.WriteEndArray();
                writer.WriteEndObject();
            }
            else if (value is SdcQuaternion quaternion)
            {
                writer.WriteStartObject();
                // The quaternion uses the key "xyzw" and the order of the Xyzw array, not "data".
                writer.WritePropertyName("xyzw");
                writer.WriteStartArray();
                writer.WriteValue(quaternion.Xyzw[0]);
                writer.WriteValue(quaternion.Xyzw[1]);
                writer.WriteValue(quaternion.Xyzw[2]);
                writer.WriteValue(quaternion.Xyzw[3]);
                writer.WriteEndArray();
                writer.WriteEndObject();
            }
            else
            {
                // Any other type is rejected; CanConvert keeps the serializer from routing others
                // here.
                throw new InvalidDataException("Type " + value.GetType().Name + " isn't an SdcTimestamp??");
            }
        }

        public override object ReadJson(JsonReader reader, Type objectType, object? existingValue, JsonSerializer serializer)
        {
            // The whole token is read first so its kind decides the branch.
            var token = JToken.ReadFrom(reader);
            switch (token.Type)
            {
                case JTokenType.Object:
                    {
                        // Object form: the serializer fills a new instance built by the
                        // parameterless constructor, so property names follow its settings and
                        // keys left out keep the constructor's defaults.
                        var value = Activator.CreateInstance(objectType)!;
                        using var jsonReader = token.CreateReader();
                        serializer.Populate(jsonReader, value);
                        return value;
                    }
                case JTokenType.Array:
                    {
                        // Array form: a length that does not match the requested type breaks out
                        // to the final throw, so [1, 2] read as an SdcVector3 fails rather than
                        // being padded.
                        var array = (JArray)token;
                        if (objectType == typeof(SdcVector2))
                        {
                            if (array.Count != 2)
                            {
                                break;
                            }
                            var vector = new SdcVector2();
                            // Value<double> converts each element, so an integer 1 reads as 1.0,
                            // and element 0 goes to index 0.
                            vector.Data[0] = array[0].Value<double>();
                            vector.Data[1] = array[1].Value<double>();
                            return vector;
                        }
                        else if (objectType == typeof(SdcVector3))
                        {
                            if (array.Count != 3)
                            {
                                break;
                            }
                            var vector = new SdcVector3();
                            vector.Data[0] = array[0].Value<double>();
                            vector.Data[1] = array[1].Value<double>();
                            vector.Data[2] = array[2].Value<double>();
                            return vector;
                        }
                        else if (objectType == typeof(SdcVector4))
                        {
                            if (array.Count != 4)
                            {
                                break;
                            }
                            var vector = new SdcVector4();
                            vector.Data[0] = array[0].Value<double>();
                            vector.Data[1] = array[1].Value<double>();
                            vector.Data[2] = array[2].Value<double>();
                            vector.Data[3] = array[3].Value<double>();
                            return vector;
                        }
                        else if (objectType == typeof(SdcQuaternion))
                        {
                            if (array.Count != 4)
                            {
                                break;
                            }
                            var vector = new SdcQuaternion();
                            // Elements are taken in x, y, z, w order, as WriteJson writes them.
                            vector.Xyzw[0] = array[0].Value<double>();
                            vector.Xyzw[1] = array[1].Value<double>();
                            vector.Xyzw[2] = array[2].Value<double>();
                            vector.Xyzw[3] = array[3].Value<double>();
                            return vector;
                        }
                    }
                    // Also reached for an array when objectType matches none of the four types.
                    break;
                case JTokenType.Null:
                    // Null yields a default instance of the requested type.
                    return Activator.CreateInstance(objectType)!;
            }
            // Reached for a wrong-length array and for any other token kind, such as a number or a
            // string.
            throw new InvalidDataException("SdcVector3 must be represented as an array of 3 doubles or an object");
        }

        /// <summary>
        /// Exact type comparison, so derived types are not handled by this converter.
        /// </summary>
        public override bool CanConvert(Type objectType)
        {
            return objectType == typeof(SdcVector2) ||
                   objectType == typeof(SdcVector3) ||
                   objectType == typeof(SdcVector4) ||
                   objectType == typeof(SdcQuaternion);
        }
    }
}

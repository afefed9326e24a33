/*
 * Reads and writes two-, three- and four-component vectors and quaternions, given either as the
 * concrete Sdc classes or as their interfaces. Writing always produces an object holding one
 * array, "data" for vectors and "xyzw" for quaternions. Reading accepts that same shape, an object
 * with single-letter component keys, or a bare array whose length matches the type, after first
 * swapping an interface request for a concrete class. Tokens that fit none of these shapes, apart
 * from JSON null, end in an InvalidDataException.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen {
    /// <summary>
    /// This will serialize and deserialize ISdcVectors as arrays by default and is able to send inbound objects to the right type.
    /// </summary>
    internal class SdcVectorConverter : JsonConverter {
        /// <summary>
        /// Writes exactly the first 2, 3 or 4 entries of Data or Xyzw, so the array must hold at
        /// least that many; a value implementing more than one of these interfaces is written by
        /// the first matching case in this order.
        /// </summary>
        public override void WriteJson(JsonWriter? writer, Object? value, JsonSerializer serializer) {
            switch (value) {
                case null:
                    writer!.WriteNull();
                    break;
                case ISdcVector2 message:
                    writer!.WriteStartObject();
                    writer.WritePropertyName("data");
                    writer.WriteStartArray();
                    writer.WriteValue(message.Data[0]);
                    writer.WriteValue(message.Data[1]);
                    writer.WriteEndArray();
                    writer.WriteEndObject();
                    break;
                case ISdcVector3 message:
                    writer!.WriteStartObject();
                    writer.WritePropertyName("data");
                    writer.WriteStartArray();
                    writer.WriteValue(message.Data[0]);
                    writer.WriteValue(message.Data[1]);
                    writer.WriteValue(message.Data[2]);
                    writer.WriteEndArray();
                    writer.WriteEndObject();
                    break;
                case ISdcVector4 message:
                    writer!.WriteStartObject();
                    writer.WritePropertyName("data");
                    writer.WriteStartArray();
                    writer.WriteValue(message.Data[0]);
                    writer.WriteValue(message.Data[1]);
                    writer.WriteValue(message.Data[2]);
                    writer.WriteValue(message.Data[3]);
                    writer.WriteEndArray();
                    writer.WriteEndObject();
                    break;
                case ISdcQuaternion message:
                    writer!.WriteStartObject();
                    writer.WritePropertyName("xyzw");
                    writer.WriteStartArray();
                    writer.WriteValue(message.Xyzw[0]);
                    writer.WriteValue(message.Xyzw[1]);
                    writer.WriteValue(message.Xyzw[2]);
                    writer.WriteValue(message.Xyzw[3]);
                    writer.WriteEndArray();
                    writer.WriteEndObject();
                    break;
                default:
                    // Reached for any non-null value that implements none of the four interfaces.
                    throw new InvalidDataException($"Type {value.GetType().Name} isn't an SdcTimestamp??");
            }
        }

        public override Object? ReadJson(JsonReader? reader, Type? objectType, Object? existingValue, JsonSerializer serializer) {
            // An interface is swapped for the first exported concrete class in its own namespace
            // that implements it, searched only in the assembly running this code.
            if (objectType!.IsInterface) {
                Type? concreteType =
                    Assembly.GetExecutingAssembly().GetExportedTypes().FirstOrDefault(type => type.Namespace == objectType.Namespace && objectType.IsAssignableFrom(type) && !type.IsInterface);
                objectType = concreteType ?? throw new JsonSerializationException("Was not able to find the concrete type implementing " + objectType.Name + " interface in namespace " + objectType.Namespace);
            }

            var jToken = JToken.ReadFrom(reader!);
            switch (jToken.Type) {
                case JTokenType.Object: {
                    // The instance is created before the object's shape is known; it is only used
                    // when the object carries a "data" or "xyzw" key, which the serializer then
                    // fills in.
                    var objTarget = Activator.CreateInstance(objectType);
                    var jObject   = (JObject) jToken;
                    if (jObject.ContainsKey("data") | jObject.ContainsKey("xyzw")) {
                        using (var subReader = jToken.CreateReader()) {
                            serializer.Populate(subReader, objTarget!);
                            return objTarget;
                        }
                    } else {
                        // Lowercase keys win over uppercase: {"x":1,"Y":2} read as SdcVector2
                        // gives Data [1, 2]. All four components are read whatever the type, and
                        // only those the type needs are used.
                        Double x = jObject.ContainsKey("x") ? jObject.Value<Double>("x") : jObject.Value<Double>("X"),
                               y = jObject.ContainsKey("y") ? jObject.Value<Double>("y") : jObject.Value<Double>("Y"),
                               z = jObject.ContainsKey("z") ? jObject.Value<Double>("z") : jObject.Value<Double>("Z"),
                               w = jObject.ContainsKey("w") ? jObject.Value<Double>("w") : jObject.Value<Double>("W");
                        if (objectType == typeof(SdcVector2) || objectType == typeof(ISdcVector2)) {
                            // The nested initializer writes into the Data collection the new
                            // object already holds rather than replacing it, so that collection
                            // must already be long enough for these indexes.
                            return new SdcVector2 {
                                Data = {
                                    [0] = x,
                                    [1] = y
                                }
                            };
                        } else if (objectType == typeof(SdcVector3) || objectType == typeof(SdcVector3)) {
                            return new SdcVector3 {
                                Data = {
                                    [0] = x,
                                    [1] = y,
                                    [2] = z
                                }
                            };
                        } else if (objectType == typeof(SdcVector4) || objectType == typeof(SdcVector4)) {
                            return new SdcVector4 {
                                Data = {
                                    [0] = x,
                                    [1] = y,
                                    [2] = z,
                                    [3] = w
                                }
                            };
                        } else if (objectType == typeof(SdcQuaternion) || objectType == typeof(ISdcQuaternion)) {
                            return new SdcQuaternion {
                                Xyzw = {
                                    [0] = x,
                                    [1] = y,
                                    [2] = z,
                                    [3] = w
                                }
                            };
                        }

                        // An object without "data" or "xyzw" whose type matches none of the
                        // branches above falls out of the switch to the exception.
                        break;
                    }
                }
                case JTokenType.Array: {
                    var jArray = (JArray) jToken;
                    // A bare array is accepted only when its length equals the component count:
                    // [1, 2, 3] for SdcVector3 gives Data [1, 2, 3], while [1, 2] for it breaks
                    // out to the exception.
                    if (objectType == typeof(SdcVector2) || objectType == typeof(ISdcVector2)) {
                        if (jArray.Count != 2) {
                            break;
                        }

                        return new SdcVector2 {
                            Data = {
                                [0] = jArray[0].Value<Double>(),
                                [1] = jArray[1].Value<Double>()
                            }
                        };
                    } else if (objectType == typeof(SdcVector3) || objectType == typeof(ISdcVector3)) {
                        if (jArray.Count != 3) {
                            break;
                        }

                        return new SdcVector3 {
                            Data = {
                                [0] = jArray[0].Value<Double>(),
                                [1] = jArray[1].Value<Double>(),
                                [2] = jArray[2].Value<Double>()
                            }
                        };
                    } else if (objectType == typeof(SdcVector4) || objectType == typeof(ISdcVector4)) {
                        if (jArray.Count != 4) {
                            break;
                        }

                        return new SdcVector4 {
                            Data = {
                                [0] = jArray[0].Value<Double>(),
                                [1] = jArray[1].Value<Double>(),
                                [2] = jArray[2].Value<Double>(),
                                [3] = jArray[3].Value<Double>()
                            }
                        };
                    } else if ((objectType == typeof(SdcQuaternion) || objectType == typeof(ISdcQuaternion)) && jArray.Count == 4) {
                        return new SdcQuaternion {
                            Xyzw = {
                                [0] = jArray[0].Value<Double>(),
                                [1] = jArray[1].Value<Double>(),
                                [2] = jArray[2].Value<Double>(),
                                [3] = jArray[3].Value<Double>()
                            }
                        };
                    }

                    // Reached when the length does not match, including a quaternion array whose
                    // length is not 4, or when the type matches none of the branches.
                    break;
                }
                case JTokenType.Null: {
                    // A JSON null gives an empty SdcVector3 for a three-component vector, and null otherwise.
                    return objectType == typeof(SdcVector3) ? new SdcVector3() : null;
                }
            }

            // Every unhandled path ends here: a length or type mismatch from the object or array
            // branches, and any token that is not an object, array or null, such as a number or
            // string.
            throw new InvalidDataException("SdcVector3 must be represented as an array of 3 doubles or an object");
        }


        /// <summary>
        /// Matches by exact type equality on the four concrete classes and four interfaces, so
        /// subclasses of these classes are not claimed by this converter.
        /// </summary>
        public override Boolean CanConvert(Type objectType) {
            return (objectType == typeof(SdcVector2) ||
                    objectType == typeof(SdcVector3) ||
                    objectType == typeof(SdcVector4) ||
                    objectType == typeof(SdcQuaternion) ||
                    objectType == typeof(ISdcVector2) ||
                    objectType == typeof(ISdcVector3) ||
                    objectType == typeof(ISdcVector4) ||
                    objectType == typeof(ISdcQuaternion));
        }
    }
}

/*
 * Serializes T and its subclasses with Json.NET, using a discriminator property that names the
 * concrete type. On read, the discriminator picks a derived type through the inherited
 * GetDerivedType, and an instance is created from that type's contract. Each non-ignored property
 * is then filled from a dotted, case-insensitive path, and top-level JSON properties that match
 * nothing are gathered into extension data. On write, the discriminator comes first, then each
 * property with any properties. prefix removed, so nested names are written flat for the read-side
 * fallback to find; extension data entries become sibling properties.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Microsoft.Rest.Serialization;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json.Serialization;

namespace RalvoLio.Models 
{
    /// <summary>
    /// This class represents a custom JSON converter for a polymorphic object that is aware of 
    /// the pattern that uses a "discriminator" JSON property to determine the candidate type 
    /// to use when deserializing a JSON object's polymorphic properties.
    /// If no derived type matches the discriminator, the requested type is used.
    /// </summary>
    public class PolymorphicJsonConverter<T> : PolymorphicJsonConverter where T : class
    {
        /// <summary>
        /// The same property name is used for reading and writing the type tag.
        /// </summary>
        public PolymorphicJsonConverter()
        {
            Discriminator = "discriminator";
        }

        /// <summary>
        /// Accepts T itself and any type assignable to it.
        /// </summary>
        public override bool CanConvert(Type objectType)
        {
            return typeof(T).GetTypeInfo().IsAssignableFrom(objectType.GetTypeInfo());
        }

        /// <summary>
        /// Walks the dot-separated path through nested objects, matching each name
        /// case-insensitively and taking the first match. It yields null as soon as a step is
        /// missing or is not an object. Example: properties.name finds 1 in
        /// {"Properties":{"NAME":1}}.
        /// </summary>
        private JToken SelectTokenCaseInsensitive(JObject obj, string path)
        {
            return path.Split('.').Aggregate<string, JToken>(
                obj,
                (current, pathComponent) =>
                {
                    var container = current as JObject;
                    return container?.Properties().FirstOrDefault(p => string.Equals(p.Name, pathComponent, StringComparison.OrdinalIgnoreCase))?.Value;
                });
        }

        /// <summary>
        /// Reads the JSON representation of the object.
        /// </summary>
        /// <param name="reader">The <see cref="JsonReader"/> to read from.</param>
        /// <param name="objectType">Type of the object.</param>
        /// <param name="existingValue">The existing value of object being read.</param>
        /// <param name="serializer">The calling serializer.</param>
        /// <returns>The object value.</returns>
        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
        {
            if (reader.TokenType == JsonToken.Null)
            {
                return null;
            }

            var jsonObject    = JObject.Load(reader);

            // This lookup is case-sensitive, unlike the property lookups. A missing tag casts to
            // null, and when no derived type is returned the requested type is used.
            var discriminator = (string)jsonObject[this.Discriminator];
            var derivedType   = GetDerivedType(objectType, discriminator) ?? objectType;

            // The instance comes from the resolved contract's default creator, so property values
            // are set after construction rather than passed to a constructor.
            var classContract = (JsonObjectContract)serializer.ContractResolver.ResolveContract(derivedType);
            var result         = classContract.DefaultCreator();
            // Names recorded here are kept out of extension data; the tag is added first so it
            // never lands there.
            var knownProperties = new HashSet<string>() { this.Discriminator };

            var extensionPropertyCollector = new List<JsonProperty>();

            foreach (JsonProperty p in classContract.Properties)
            {
                if (!p.Ignored)
                {
                    knownProperties.Add(p.PropertyName);
                    // The first path segment is recorded too, so a nested container such as
                    // properties is not copied into extension data.
                    knownProperties.Add(p.PropertyName.Split('.')[0]);

                    var value = SelectTokenCaseInsensitive(jsonObject, p.PropertyName);
                    // A "properties." name written flat at the top level is read back from there.
                    if (value == null && p.PropertyName.StartsWith("properties.", StringComparison.OrdinalIgnoreCase))
                    {
                        // Example: for properties.size, a top-level size property is used when no
                        // nested value exists, and its name is then marked known.
                        var flatName = p.PropertyName.Substring("properties.".Length);
                        var flatProperty = jsonObject.Properties().FirstOrDefault(d => string.Equals(d.Name, flatName, StringComparison.OrdinalIgnoreCase));
                        if (flatProperty != null)
                        {
                            knownProperties.Add(flatProperty.Name);
                            value = flatProperty.Value;
                        }
                    }
                    if (value != null)
                    {
                        // Conversion goes through the calling serializer, so its converters and
                        // settings apply to nested values.
                        var pValue = value.ToObject(p.PropertyType, serializer);
                        p.ValueProvider.SetValue(result, pValue);
                    }
                }

                // Extension-data members are only collected here and are filled after every
                // regular property.
                if (JsonConverterHelper.IsJsonExtensionData(p))
                {
                    extensionPropertyCollector.Add(p);
                }
            }

            var extensionData = new Dictionary<string, object>();
            foreach (JProperty d in jsonObject.Properties())
            {
                if (!knownProperties.Contains(d.Name))
                {
                    // Top-level properties whose names match no known name, compared
                    // case-sensitively, are gathered with their values converted to plain objects.
                    extensionData[d.Name] = d.Value.ToObject<object>();
                }
            }

            // Every extension-data member receives the same dictionary instance.
            foreach (var p in extensionPropertyCollector)
            {
                p.ValueProvider.SetValue(result, extensionData);
            }

            return result;
        }

        /// <summary>
        /// Writes the JSON representation of the object.
        /// </summary>
        /// <param name="writer">The <see cref="JsonWriter"/> to write to.</param>
        /// <param name="value">The value.</param>
        /// <param name="serializer">The calling serializer.</param>
        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            if (writer == null)
            {
                throw new ArgumentNullException("writer");
            }
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (serializer == null)
            {
                throw new ArgumentNullException("serializer");
            }

            // The tag defaults to the runtime type's simple name. A JsonObject Id replaces it only
            // when that Id is non-empty and differs from the base type's Id, so an Id equal to the
            // parent's falls back to the class name.
            var polymorphicType = value.GetType().Name;
            var baseTypeDerivedPolymorphicType = value.GetType().GetTypeInfo()
                                                  .GetCustomAttribute<JsonObjectAttribute>()?.Id;
            if (!string.IsNullOrEmpty(baseTypeDerivedPolymorphicType))
            {
                var parentPolymorphicType = value.GetType().GetTypeInfo().BaseType.GetTypeInfo()
                    .GetCustomAttribute<JsonObjectAttribute>()?.Id;
                if (baseTypeDerivedPolymorphicType != parentPolymorphicType)
                {
                    polymorphicType = baseTypeDerivedPolymorphicType;
                }
            }

            writer.WriteStartObject();
            writer.WritePropertyName(Discriminator);
            writer.WriteValue(polymorphicType);

            SerializeProperties(writer, value, serializer);

            writer.WriteEndObject();
        }

        private static void SerializeProperties(JsonWriter writer, object value, JsonSerializer serializer)
        {
            if (writer == null)
            {
                throw new ArgumentNullException("writer");
            }
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (serializer == null)
            {
                throw new ArgumentNullException("serializer");
            }

            // Properties come from the runtime type's contract, so members declared only on the
            // subclass are included.
            var contract = (JsonObjectContract) serializer.ContractResolver.ResolveContract(value.GetType());
            foreach (var p in contract.Properties)
            {
                var propertyValue = p.ValueProvider.GetValue(value);
                // Under NullValueHandling.Ignore a null value is skipped here, before the required
                // check below is reached.
                if (serializer.NullValueHandling == NullValueHandling.Ignore &&
                    propertyValue == null)
                {
                    continue;
                }

                if (!p.Ignored && p.Readable)
                {
                    if (p.ShouldSerialize == null ||
                        p.ShouldSerialize(propertyValue))
                    {
                        var propertyName = p.PropertyName;
                        if (p.PropertyName.StartsWith("properties.", StringComparison.OrdinalIgnoreCase))
                        {
                            // Strip the 'properties.' prefix
                            propertyName = p.PropertyName.Substring("properties.".Length);
                        }
                        // Required.Always or a JsonRequired attribute makes a null value throw
                        // JsonSerializationException, naming the flattened property and the type.
                        if (p.Required == Required.Always ||
                            p.AttributeProvider.GetAttributes(typeof(JsonRequiredAttribute), true).Any())
                        {
                            // it IS required, validate
                            if (propertyValue == null)
                            {
                                throw new JsonSerializationException("Property " + propertyName + " cannot be null in " +
                                                                     value.GetType().Name + ".");
                            }
                        }
                        writer.WritePropertyName(propertyName);
                        // A property converter that accepts the declared type writes the value
                        // itself; otherwise the serializer writes it.
                        if (p.Converter != null && p.Converter.CanConvert(p.PropertyType))
                        {
                            p.Converter.WriteJson(writer, propertyValue, serializer);
                        }
                        else
                        {
                            // Add the default converters to the serializer
                            if (p.Converter != null &&
                                p.Converter.GetType() == typeof (StringEnumConverter))
                            {
                                // Adds the property's StringEnumConverter to the serializer only
                                // when none is registered yet. The addition stays on that
                                // serializer for all later serialization.
                                if (serializer.Converters.All(converter => converter.GetType() != typeof(StringEnumConverter)))
                                {
                                    serializer.Converters.Add(p.Converter);
                                }
                            }
                            serializer.Serialize(writer, propertyValue);
                        }
                    }
                }
                // Each entry of an IDictionary<string, object> extension-data value is written as
                // its own property beside the declared ones; a value of any other type writes
                // nothing here.
                if (JsonConverterHelper.IsJsonExtensionData(p))
                {
                    var extensionData = propertyValue as IDictionary<string, object>;
                    if (extensionData != null)
                    {
                        foreach (var extensionPair in extensionData)
                        {
                            writer.WritePropertyName(extensionPair.Key);
                            serializer.Serialize(writer, extensionPair.Value);
                        }
                    }
                }
            }
        }
    }
}

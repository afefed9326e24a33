/*
 * Reflection-based Newtonsoft.Json converter for the schema's entity types. Writing emits public
 * properties, then non-public ones, then public fields that carry JsonProperty, and it writes the
 * non-public SdcJsonType property as "$type". Reading buffers the whole token and resolves
 * "$type", or falls back to the requested type, to an exported type of the executing assembly. It
 * then creates that type and lets the serializer populate it from the same token. Whatever
 * WriteJson puts in "$type" must therefore be a form ReadJson can resolve.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Linq;
using System.Reflection;

namespace Internal.Schema.V1009
{
    /// <summary>
    /// Converts any type whose namespace, or a base type's namespace, starts with
    /// "cruiser.lanrefen."; writes public and non-public instance properties plus annotated public
    /// fields.
    /// </summary>
    class SdcTypeConverter : JsonConverter
    {
        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            writer.WriteStartObject();

            // Public and non-public properties share SerializeProperty, which lowerCamel-cases
            // their names.
            var properties = value.GetType().GetProperties(BindingFlags.Instance | BindingFlags.Public);
            foreach (var property in properties)
            {
                SerializeProperty(writer, value, serializer, property);
            }

            var nonPublicProperties = value.GetType().GetProperties(BindingFlags.Instance | BindingFlags.NonPublic);
            foreach (var property in nonPublicProperties)
            {
                // The type tag is written under the literal key "$type" with no case change, which
                // is the key ReadJson looks for.
                if (property.Name == "SdcJsonType")
                {
                    writer.WritePropertyName("$type");
                    writer.WriteValue(property.GetValue(value));
                }
                else
                {
                    SerializeProperty(writer, value, serializer, property);
                }
            }

            // GetFields without flags returns public fields only; their names come from the
            // attribute or the field name and are not case-converted.
            var annotatedFields = value.GetType().GetFields().Where(field => field.GetCustomAttribute<JsonPropertyAttribute>() is not null);
            foreach (var field in annotatedFields)
            {
                var attr = field.GetCustomAttribute<JsonPropertyAttribute>()!;
                var propName = attr.PropertyName ?? field.Name;
                writer.WritePropertyName(propName);
                serializer.Serialize(writer, field.GetValue(value));
            }

            writer.WriteEndObject();
        }

        private static void SerializeProperty(JsonWriter writer, object value, JsonSerializer serializer, PropertyInfo property)
        {
            if (property.GetCustomAttributes(typeof(JsonIgnoreAttribute)).Any())
            {
                return;
            }

            var propertyName = property.Name;
            var jsonAttribute = property.GetCustomAttribute<JsonPropertyAttribute>();
            if (jsonAttribute is not null)
            {
                propertyName = jsonAttribute.PropertyName ?? propertyName;
            }

            // Names taken from JsonProperty are lowerCamel-cased too, so JsonProperty("Name")
            // writes "name", while "_id" stays "_id".
            writer.WritePropertyName(propertyName.PascalCaseTolowerCamelCase());

            serializer.Serialize(writer, property.GetValue(value));
        }

        public override object ReadJson(JsonReader reader, Type objectType, object? existingValue, JsonSerializer serializer)
        {
            // The token is read in full so "$type" and the constructor argument can be inspected
            // before an instance exists; the same token is replayed later for Populate.
            var jObject = JToken.ReadFrom(reader);
            if (jObject.Type == JTokenType.Null)
            {
                return null;
            }
          
            if (jObject is not JObject)
            {
                throw new JsonSerializationException($"Expected an object during deserialization of {objectType.Name} but was a {jObject.Type}");
            }

            Type type;
            if (!((JObject)jObject).ContainsKey("$type"))
            {
                type = objectType;
            }
            else
            {
                var sdcTypeJToken = ((JObject)jObject)["$type"];
                if (sdcTypeJToken.Type != JTokenType.String)
                {
                    throw new JsonSerializationException($"Expected $type to be a string during deserialization of {objectType.Name} but was a {sdcTypeJToken.Type}");
                }

                var sdcType = sdcTypeJToken.Value<string>();
                // Two tag forms are accepted. Without a colon, the last dot segment is the type
                // name, so "Internal.Schema.V1009.MountedMagazineAssembly" gives the name
                // "MountedMagazineAssembly". With one colon, "prefix:Name-1.0.0" gives the
                // namespace "prefix.v1_0_0" and the type "SdcName".
                var splitType = sdcType.Split(':');
                string cSharpNamespace;
                string cSharpTypeName;
                if (splitType.Length == 1)
                {
                    splitType = sdcType.Split('.');
                    cSharpTypeName = splitType.Last();
                    cSharpNamespace = string.Join(".", splitType.TakeAllButLast());
                }
                else if (splitType.Length != 2)
                {
                    throw new JsonSerializationException($"Expected $type ({sdcType}) to contain a single : during deserialization of {objectType.Name} but had 0 or more than 1");
                }
                else
                {
                    var beforeColonType = splitType[0];

                    splitType = splitType[1].Split('-');
                    if (splitType.Length != 2)
                    {
                        throw new JsonSerializationException($"Expected $type ({sdcType}) to contain a single - after the : during deserialization of {objectType.Name} but had 0 or more than 1");
                    }
                    var namespaceVersion = splitType[1].Replace('.', '_');
                    var typeName = splitType[0];

                    cSharpNamespace = $"{beforeColonType}.v{namespaceVersion}";
                    cSharpTypeName = $"Sdc{typeName}";
                }

                // Only public types of the assembly running this code are searched, and both
                // namespace and name must match exactly.
                var thisAssembly = Assembly.GetExecutingAssembly();
                type = thisAssembly.GetExportedTypes().FirstOrDefault(type =>
                    type.Namespace == cSharpNamespace &&
                    type.Name == cSharpTypeName);

                if (type is null)
                {
                    throw new JsonSerializationException($"Was not able to find the type {cSharpTypeName} in namespace {cSharpNamespace} determined from $type {sdcType}");
                }
            }

            object created;
            // A type without a public parameterless constructor must have one that takes a
            // MachineAssemblyRef. Its value comes from "machineAssemblyRef", else from "_id", else
            // from a newly constructed MachineAssemblyRef.
            var emptyConstructor = type.GetConstructor(Type.EmptyTypes);
            if (emptyConstructor != null)
            {
                created = Activator.CreateInstance(type)!;
            }
            else
            {
                var machineAssemblyRefToken = ((JObject)jObject).ContainsKey("machineAssemblyRef")
                    ? ((JObject)jObject)["machineAssemblyRef"]
                    : ((JObject)jObject)["_id"];
                if (machineAssemblyRefToken is null)
                {
                    // The default is turned into a token so both paths share the ToObject
                    // conversion below.
                    machineAssemblyRefToken = JToken.FromObject(new MachineAssemblyRef(), JsonConvert.JsonSerializer);
                    
                }
                var machineAssemblyRef = machineAssemblyRefToken!.ToObject<MachineAssemblyRef>(JsonConvert.JsonSerializer);
                created = Activator.CreateInstance(type, machineAssemblyRef)!;
            }

            // Populate fills the instance from the whole object, so values set by the constructor
            // can be overwritten by matching JSON properties.
            using var jsonReader = jObject.CreateReader();
            serializer.Populate(jsonReader, created);

            return created;
        }


        /// <summary>
        /// Walks the type and its base types and returns true as soon as a namespace starts with
        /// "cruiser.lanrefen.". An array type is rejected because its own namespace may match but
        /// the check excludes arrays, and its base, System.Array, does not match. A type or base
        /// with no namespace ends the walk with false.
        /// </summary>
        public override bool CanConvert(Type objectType)
        {
            Type currentType = objectType;
            var currentNamespace = currentType.Namespace;
            while (currentNamespace is not null)
            {
                if (currentNamespace.StartsWith("cruiser.lanrefen.") && !currentType.IsArray)
                {
                    return true;
                }
                currentType = currentType.BaseType;
                if (currentType is null)
                {
                    return false;
                }
                currentNamespace = currentType.Namespace;
            }
            return false;
        }
    }

}

/*
 * Converts objects implementing ISdcSerializable to and from JSON objects, using a "$type"
 * discriminator to choose the concrete class when reading. Reading resolves the target type in a
 * fixed order: registrations keyed by the requested type, then registrations keyed by
 * discriminator, then a reflection search over loaded assemblies driven by the parsed
 * discriminator or by the requested type. Once a type is chosen, CreateInstance builds it through
 * a registered factory or a constructor, and DeserializeInstance fills it from the same JSON
 * object. The three registration maps are static, so every converter instance shares them and a
 * registration affects all later reads.
 */
using System.Reflection;
using System.Text.RegularExpressions;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen;

public class SdcTypeConverter : JsonConverter {

    /// <summary>
    /// Maps a "$type" string straight to the class to build, so ReadJson skips parsing and
    /// reflection for registered discriminators.
    /// </summary>
    private static readonly Dictionary<String, Type> DiscriminatorTypeMap = new();
    /// <summary>
    /// Keyed by the type the serializer asks for; a hit here wins in ReadJson even over a "$type"
    /// present in the JSON.
    /// </summary>
    private static readonly Dictionary<Type, Type>   TypeTypeMap          = new();
    /// <summary>
    /// Optional per-class builders; CreateInstance uses one before looking for constructors, and
    /// the JSON is still populated onto the result afterwards.
    /// </summary>
    private static readonly Dictionary<Type, Func<JObject, Object>> Factories = new();
    /// <summary>
    /// Compared by prefix against assembly names, not type namespaces, so any assembly whose name
    /// starts with one of these is left out of type searches.
    /// </summary>
    private static String[] IgnoredNamespaces = { "System", "Microsoft", "Newtonsoft", "netstandard", "mscorlib" };

    /// <summary>
    /// Removing any factory for TDest means a re-registration without a factory falls back to
    /// constructor lookup in CreateInstance; registering the same discriminator or source type
    /// again replaces the earlier mapping.
    /// </summary>
    public static void RegisterType<TDest, TSource>(String discriminator) {
        DiscriminatorTypeMap[discriminator]                  = typeof(TDest);
        TypeTypeMap[typeof(TSource)]                         = typeof(TDest);
        Factories.Remove(typeof(TDest));
    }
    
    public static void RegisterType<TDest, TSource>(String discriminator, Func<JObject, TDest> factory) {
        DiscriminatorTypeMap[discriminator]                  = typeof(TDest);
        TypeTypeMap[typeof(TSource)]                         = typeof(TDest);
        // Wraps the typed factory so it fits the Object-returning map; the null-forgiving operator
        // only silences the compiler and does not check the result.
        Factories[typeof(TDest)] = (JObject jObject) => factory(jObject)!;
    }
    
    /// <summary>
    /// Removes TDest as a source key and also every source type that maps to TDest, so a request
    /// for any of those types no longer bypasses the discriminator path.
    /// </summary>
    public static void DeRegisterType<TDest>(String discriminator) {
        DiscriminatorTypeMap.Remove(discriminator);
        TypeTypeMap.Remove(typeof(TDest));
        foreach (var key in TypeTypeMap.Where(pair => pair.Value == typeof(TDest)).Select(pair => pair.Key).ToList()) {
            TypeTypeMap.Remove(key);
        }
        Factories.Remove(typeof(TDest));
    }
    
    /// <summary>
    /// Writes public instance properties, then non-public instance properties, then public fields
    /// marked with JsonProperty, all into one JSON object; order within each group is whatever
    /// reflection returns.
    /// </summary>
    public override void WriteJson(JsonWriter? writer, Object value, JsonSerializer serializer) {
        if (value == null) {
            writer!.WriteNull();
            return;
        }

        writer!.WriteStartObject();
        foreach (var property in value.GetType().GetProperties(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)) {
            // The discriminator is emitted as "$type" with its raw value, skipping the JsonIgnore
            // check and name conversion, so ReadJson can find it again under that exact key.
            if (property.Name == "SdcJsonType") {
                writer.WritePropertyName("$type");
                writer.WriteValue(property.GetValue(value));
            } else {
                SerializeProperty(writer, value, serializer, property);
            }
        }

        foreach (var property in value.GetType().GetProperties(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)) {
            SerializeProperty(writer, value, serializer, property);
        }
        
        //adding internal extensions
        var logic = value.GetType().GetFields().Where(field => field.GetCustomAttribute<JsonPropertyAttribute>() != null);
        // Field names come from JsonProperty or the field name and, unlike property names, are not
        // passed through the camel-case conversion.
        foreach (var field in logic) {
            var jsonProperty = field.GetCustomAttribute<JsonPropertyAttribute>();
            if (jsonProperty != null) {
                String propertyName = jsonProperty.PropertyName ?? field.Name;
                writer.WritePropertyName(propertyName);
                serializer.Serialize(writer, field.GetValue(value));
            }
        }
        
        writer.WriteEndObject();
    }

    /// <summary>
    /// Properties marked JsonIgnore are skipped; otherwise the JsonProperty name, or the property
    /// name, goes through Converters.PascalCaseTolowerCamelCase, and the value is written by the
    /// shared serializer, which can call back into this converter for nested ISdcSerializable
    /// values.
    /// </summary>
    private static void SerializeProperty(JsonWriter? writer, Object value, JsonSerializer serializer, System.Reflection.PropertyInfo property) {
        if (property.GetCustomAttributes(typeof(JsonIgnoreAttribute)).Any()) {
            return;
        }
        String name = property.Name;
        var jsonProperty = property.GetCustomAttribute<JsonPropertyAttribute>();
        if (jsonProperty != null) {
            name = jsonProperty.PropertyName ?? name;
        }
        writer!.WritePropertyName(Converters.PascalCaseTolowerCamelCase(name));
        serializer.Serialize(writer, property.GetValue(value));
    }

    /// <summary>
    /// Lazily yields every type matching the predicate, across loaded assemblies whose names do not
    /// start with an ignored prefix.
    /// </summary>
    private IEnumerable<Type> FindTypes(Func<Type, bool> predicate, String debuggingHint) {
        return AppDomain.CurrentDomain.GetAssemblies()
            .Where(assembly => {
                var name = assembly.GetName().Name;
                if(name == null) return false;
                if(IgnoredNamespaces.Any(ignoreMe => name.StartsWith(ignoreMe))) 
                    return false;
                return true;
            })
            .SelectMany(assembly => {
                try {
                    return assembly.GetTypes();
                } catch (ReflectionTypeLoadException e) {
                    // When some types in an assembly fail to load, the exception still carries the
                    // ones that did, with null slots for the failures; dropping the nulls lets the
                    // search continue.
                    return e.Types.Where(t => t != null) as IEnumerable<Type>;
                }
            })
            .Where(type => predicate(type));
    }

    /// <summary>
    /// Turns a search into a single answer: no match gives null, exactly one gives that type, and
    /// several throw with the hint and every candidate named.
    /// </summary>
    private Type? FindType(Func<Type, bool> predicate, String debuggingHint) {
        var list = FindTypes(predicate, debuggingHint).ToList();
        return list.Count switch {
            0 => null,
            1 => list[0],
            _ => throw new JsonSerializationException($"There is more than one possible matching type to deserialize this json as. Target {debuggingHint} matches: {String.Join(",", list)}")
        };
    }

    /// <summary>
    /// Packs a vMAJOR_MINOR_PATCH marker into one sortable integer, with minor and patch in 11 bits
    /// each; "ns.v1_2_3" gives (1&lt;&lt;22)|(2&lt;&lt;11)|3 = 4194304 + 4096 + 3 = 4198403. A
    /// namespace without the marker scores 0.
    /// </summary>
    private Int32 GetVersionNumberHash(String namespaceName) {
        var matches = Regex.Match(namespaceName, @"v([0-9]+)_([0-9]+)_([0-9]+)");
        if (!matches.Success) {
            return 0;
        }

        var major = Int32.Parse(matches.Groups[1].Value);
        var minor = Int32.Parse(matches.Groups[2].Value);
        var patch = Int32.Parse(matches.Groups[3].Value);
        return (major << 22) | (minor << 11) | patch;
    }

    /// <summary>
    /// Returns a type only when a concrete class assignable to the interface lives in the
    /// interface's own namespace; every other outcome throws, with the message chosen by comparing
    /// versions.
    /// </summary>
    private Type? FindType(Type objectType) {
        var type = FindType((type) => type.Namespace == objectType.Namespace && objectType.IsAssignableFrom(type) && !type.IsInterface, objectType.Name);
        if (type != null) return type;

        // Fallback search: concrete types in any searched namespace implementing an interface with
        // the same simple name, which finds counterparts of the interface in other schema
        // versions.
        var list = FindTypes((type) => !type.IsInterface && type.GetInterfaces().Any(iface => iface.Name == objectType.Name), objectType.Name).ToList();
        var fullyQualifiedType = objectType.Namespace + "." + objectType.Name;
        if (list.Count == 0) {
            throw new JsonNewerThanCodeException(fullyQualifiedType,
                                                 $"Was not able to find the type {fullyQualifiedType}. This is likely because it's from a newer version of the schema. Suggest upgrading.");
        }

        var maxVersionType = list.OrderByDescending((type) => GetVersionNumberHash(type.Namespace ?? "")).First();
        // Example: asked for an interface in v1_0_0 (4194304) when the best match lives in v1_2_0
        // (4198400), the JSON is reported as newer than the code; a best match that is older or
        // equal reports the code as outdated instead.
        if (GetVersionNumberHash(maxVersionType.Namespace ?? "") > GetVersionNumberHash(objectType.Namespace ?? "")) {
            throw new JsonNewerThanCodeException(fullyQualifiedType,
                                                 $"Was not able to find the type {fullyQualifiedType}. This is likely because it's from a newer version of the schema. Suggest upgrading.");
        }

        throw new JsonNewerThanCodeException(fullyQualifiedType,
                                             $"Was not able to find the type {fullyQualifiedType}. This is likely because it's from an older version of the schema. Suggest regenerating the file.");
    }

    /// <summary>
    /// Looks for a concrete ISdcSerializable with exactly this namespace and name; it never returns
    /// null, because a miss always throws.
    /// </summary>
    private Type? FindType(String cSharpNamespace, String cSharpTypeName) {
        var fullyQualifiedType = cSharpNamespace + "." + cSharpTypeName;
        var type = FindType((type) => type.Namespace == cSharpNamespace && type.Name == cSharpTypeName && !type.IsInterface && typeof(ISdcSerializable).IsAssignableFrom(type), fullyQualifiedType);
        if (type != null) return type;

        // A .vX_Y_Z segment marks a versioned schema type, so a miss there is reported as JSON
        // from a newer schema; without it the miss is a plain serialization error.
        if (!Regex.Match(cSharpNamespace, @"\.v[0-9]+_[0-9]+_[0-9]+").Success) {          
            throw new JsonSerializationException("Was not able to find the type " + cSharpTypeName + " in namespace " + cSharpNamespace);
        }
        
        throw new JsonNewerThanCodeException(fullyQualifiedType,
            $"Was not able to find the type {fullyQualifiedType}. This is likely because it's from a newer version of the schema. Suggest upgrading.");
    }

    /// <summary>
    /// Choice order is registered factory, then a public constructor taking a JObject, then a
    /// public parameterless constructor; GetConstructor with only a type array sees public instance
    /// constructors only.
    /// </summary>
    private Object CreateInstance(Type cSharpType, JObject jObject) {
        //Am I in the factory map?
        if (Factories.ContainsKey(cSharpType)) {
            return Factories[cSharpType](jObject);
        }
        // Try to create the object. Prefer the JObject constructor if available, otherwise use parameterless constructor
        if (cSharpType.GetConstructor(new[] { typeof(JObject) }) != null) {
            return Activator.CreateInstance(cSharpType, jObject) ?? throw new JsonSerializationException($"Constructor for {cSharpType} that takes a JObject returned null");
        } else if (cSharpType.GetConstructor(Type.EmptyTypes) != null) {
            return Activator.CreateInstance(cSharpType) ?? throw new JsonSerializationException($"Constructor for {cSharpType} that takes no arguments returned null");
        } else {
           throw new JsonSerializationException($"Can't identify a constructor for {cSharpType} that either takes a JObject or takes no arguments"); 
        }
    }
    
    /// <summary>
    /// Every instance, however built, is then populated from the same JSON object, so properties
    /// present in the JSON overwrite what the factory or constructor set, and absent ones keep
    /// those values.
    /// </summary>
    private Object DeserializeInstance(Type cSharpType, JObject jObject, JsonSerializer serializer) {
        var instance = CreateInstance(cSharpType, jObject);
                        
        using var reader = jObject.CreateReader();
        serializer.Populate(reader, instance);

        // Return the object
        return instance;
    }
    

    /// <summary>
    /// Reads the whole token first so the "$type" key can be inspected before any object is
    /// created; a JSON null gives null and any other non-object token throws.
    /// </summary>
    public override Object? ReadJson(JsonReader? reader, Type? objectType, Object? existingValue, JsonSerializer serializer) {
        var contentToken = JToken.ReadFrom(reader!);
        if (contentToken.Type == JTokenType.Null) {
            return null;
        }

        if (contentToken is not JObject jObject) {
            throw new JsonSerializationException($"Expected an object during deserialization of {objectType?.Name ?? "unknown-type"} but was a {contentToken.Type}");
        }

        // A registration for the requested type wins before the JSON's own "$type" is looked at.
        if (objectType != null && TypeTypeMap.TryGetValue(objectType, out var matchCSharpType)) {
            return DeserializeInstance(matchCSharpType, jObject, serializer);
        }

        Type cSharpType;

        // if the type discriminator is missing use the objectType
        if (!jObject.ContainsKey("$type")) {
            if (objectType == null) {
                throw new JsonSerializationException("No way to know what to deserialize this as!");
            }

            // With no discriminator, an interface request is resolved by reflection, while a class
            // request is built as that class directly.
            if (objectType.IsInterface) {
                var maybeCSharpType = FindType(objectType);
                if (maybeCSharpType == null) {
                    throw new JsonSerializationException("Was not able to find the concrete type implementing " + objectType.Name + " interface in namespace " + objectType.Namespace);
                }

                cSharpType = maybeCSharpType;
            } else {
                cSharpType = objectType;
            }
        } else {
            var discriminatorJToken = jObject["$type"]!;
            if (discriminatorJToken.Type != JTokenType.String) {
                throw new JsonSerializationException($"Expected $type to be a string during deserialization of {objectType?.Name ?? "unknown-type"} but was a {discriminatorJToken.Type}");
            }

            var typeDiscriminator = discriminatorJToken.Value<String>();
            if (typeDiscriminator == null) {
                throw new JsonSerializationException("Expected $type to be a string during deserialization but was null");
            }

            // Registered discriminators are checked before the string is parsed, so a registration
            // can cover a tag that would not parse or resolve.
            if (DiscriminatorTypeMap.TryGetValue(typeDiscriminator, out var newMematchCSharpType)) {
                return DeserializeInstance(newMematchCSharpType, jObject, serializer);
            }

            // The $type tag takes one of two forms: a dotted C# name "Ns.Sub.Type", or
            // "prefix:Type-1.2.3", which maps to namespace BelleZa.SdcSchema.prefix.v1_2_3
            // and class SdcType.
            var split              = typeDiscriminator.Split(':');
            String cSharpNamespace, cSharpTypeName;
            // Dotted form: "A.B.SdcThing" gives type name SdcThing, with the namespace built by
            // TakeAllButLast from the segments before it.
            if (split.Length == 1) {
                var namespaceAndType = typeDiscriminator.Split('.');
                cSharpTypeName = namespaceAndType.Last();
                cSharpNamespace = String.Join(".", namespaceAndType.TakeAllButLast());
            } else if (split.Length == 2) {
                var cSharpNamespaceBase = "BelleZa.SdcSchema." + split[0];
                var versionSplit        = split[1].Split('-');
                if (versionSplit.Length != 2) {
                    throw new JsonSerializationException($"Expected $type ({typeDiscriminator}) to contain a single - after the : during deserialization of {objectType?.Name ?? "unknown-type"} but had 0 or more than 1");
                }

                // Example: "mt:Vector3-1.0.0" splits into "mt" and "Vector3-1.0.0", giving
                // namespace BelleZa.SdcSchema.mt.v1_0_0 and class SdcVector3.
                var cSharpVersion = versionSplit[1].Replace('.', '_');

                var unqualifiedCSharpType = versionSplit[0];

                cSharpNamespace = cSharpNamespaceBase + ".v" + cSharpVersion;
                cSharpTypeName  = "Sdc" + unqualifiedCSharpType;
            } else {
                throw new JsonSerializationException($"Expected $type ({typeDiscriminator}) to contain a single : during deserialization of {objectType?.Name ?? "unknown-type"} but had 0 or more than 1");
            }

            var maybeConcreteType = FindType(cSharpNamespace, cSharpTypeName);
            // FindType either returns a type or throws, so the null-forgiving operator here never
            // hides a null.
            cSharpType = maybeConcreteType!;
        }

        return DeserializeInstance(cSharpType, jObject, serializer);
    }

    /// <summary>
    /// Claims every type assignable to ISdcSerializable, interfaces included, which is why ReadJson
    /// has to resolve interfaces to concrete classes.
    /// </summary>
    public override bool CanConvert(Type objectType) {
        return objectType.IsAssignableTo(typeof(ISdcSerializable));
    }

}

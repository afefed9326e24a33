/*
 * Reads and writes class hierarchies through a "discriminator" field that names the concrete type.
 * GetDerivedType maps that name to a type by searching the base type's assembly and namespace.
 * PolymorphicJsonConverter<T> writes the discriminator followed by the value's properties. It
 * reads by creating the resolved type and filling its properties, matching names without regard to
 * case. Names beginning "properties." are written flat at the top level and read either from a
 * nested "properties" object or flat, and top-level names that nothing claims go into any
 * JsonExtensionData member.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json.Serialization;

namespace Internal.Schema.V1009 {
	/// <summary>
	/// Defines behavior to serialize and deserialize polymorphic types.
	/// A common field is used on the polymorphic type to discriminate the relevant type.
	/// </summary>
	public abstract class
		MicrosoftRestClientRuntimePolymorphicJsonConverter : JsonConverter {
		/// <summary>
		/// Gets the discriminator field name to identify the polymorphic type.
		/// </summary>
		public string Discriminator { get; protected set; }

		/// <summary>
		/// Returns a derived type given a base type and a string that may
		/// refer to the derived types serialized name or class name.
		/// </summary>
		public static Type GetDerivedType(Type baseType, string name) {
			if (baseType == null) {
				throw new ArgumentNullException(nameof(baseType));
			}

			// Look only in the assembly and namespace defining the baseType for derived types.
			var derivedTypes = baseType.GetTypeInfo().Assembly.DefinedTypes.Where(t =>
				t.Namespace == baseType.Namespace &&
				baseType.GetTypeInfo().IsAssignableFrom(t));
			// The base type itself qualifies. The first type whose name matches, in the order
			// DefinedTypes yields them, is returned.
			foreach (var t in derivedTypes) {
				var derivedTypeName = t.Name;
				if (t.GetCustomAttributes<JsonObjectAttribute>().Any()) {
					string serializedName = t.GetCustomAttribute<JsonObjectAttribute>()?.Id;
					// Example: with base Id "pet" and a subclass Id "dog", the subclass matches
					// "DOG". A subclass without its own non-empty, differing Id is matched by its
					// class name.
					derivedTypeName = !string.IsNullOrEmpty(serializedName) &&
					                  serializedName != baseType.GetTypeInfo().GetCustomAttribute<JsonObjectAttribute>()?.Id
						                  ? serializedName : t.Name;
				}

				if (derivedTypeName != null &&
				    derivedTypeName.Equals(name, StringComparison.OrdinalIgnoreCase)) {
					return t.AsType();
				}
			}


			return null;
		}
	}

	public class PolymorphicJsonConverter<T> : MicrosoftRestClientRuntimePolymorphicJsonConverter where T : class
	{
		public PolymorphicJsonConverter()
		{
			Discriminator = "discriminator";
		}

		/// <summary>
		/// Accepts T and every type assignable to it, so subclasses are routed here too.
		/// </summary>
		public override bool CanConvert(Type objectType) => typeof(T).GetTypeInfo().IsAssignableFrom(objectType.GetTypeInfo());

		JToken SelectTokenCaseInsensitive(JObject obj, string path)
		{
			// Walks a dotted path one object at a time, ignoring case. For example,
			// "properties.size" finds the "size" member of a "properties" object. A missing step,
			// or a step that is not an object, yields null.
			return path
				.Split('.')
				.Aggregate((JToken)obj, (current, pathComponent) => (current as JObject)?.Properties().FirstOrDefault(p => string.Equals(p.Name, pathComponent, StringComparison.OrdinalIgnoreCase))?.Value);
		}

		public override object ReadJson(JsonReader reader, Type objectType, object existingValue,
			JsonSerializer serializer)
		{
			if (reader.TokenType == JsonToken.Null)
			{
				return null;
			}

			var jObject = JObject.Load(reader);
			// The discriminator key itself is matched case-sensitively. A missing or unknown name
			// leaves the requested type in use.
			var type = (string)jObject[Discriminator];
			var actualJsonSubType = GetDerivedType(objectType, type) ??
									objectType;

			var jsonSubType = actualJsonSubType;
			var contract = (JsonObjectContract)serializer.ContractResolver.ResolveContract(jsonSubType);
			// The resolved type's default creator builds the target, so that type needs a usable
			// default constructor.
			var target = contract.DefaultCreator();
			// Seeded with the discriminator so that field never lands in extension data.
			var processedProperties = new System.Collections.Generic.HashSet<string> { Discriminator };
			var extensionDataProperties = new System.Collections.Generic.List<JsonProperty>();
			foreach (var jsonProperty in contract.Properties)
			{
				if (!jsonProperty.Ignored)
				{
					processedProperties.Add(jsonProperty.PropertyName);
					// The first path segment is recorded too, so for "properties.size" the whole
					// "properties" object counts as consumed.
					processedProperties.Add(jsonProperty.PropertyName.Split('.')[0]);
					var value = SelectTokenCaseInsensitive(jObject, jsonProperty.PropertyName);
					// A "properties." name written flat at the top level is read back from there.
					if (value == null && jsonProperty.PropertyName.StartsWith("properties.", StringComparison.OrdinalIgnoreCase))
					{
						// Example: "properties.size" with no nested value falls back to a
						// top-level "size", which is then marked as consumed.
						var flatName = jsonProperty.PropertyName.Substring("properties.".Length);
						var flatProperty = jObject.Properties().FirstOrDefault(p => string.Equals(p.Name, flatName, StringComparison.OrdinalIgnoreCase));
						if (flatProperty != null)
						{
							processedProperties.Add(flatProperty.Name);
							value = flatProperty.Value;
						}
					}
					if (value != null)
					{
						var propVal = value.ToObject(jsonProperty.PropertyType, serializer);
						jsonProperty.ValueProvider.SetValue(target, propVal);
					}
				}
				// This check sits outside the Ignored test, so an ignored extension-data member
				// still receives the leftovers.
				if (JsonConvert.IsJsonExtensionData(jsonProperty))
				{
					extensionDataProperties.Add(jsonProperty);
				}
			}
			var extensionData = new System.Collections.Generic.Dictionary<string, object>();
			// Only top-level names are compared here; the top-level object holding nested
			// "properties." values is marked processed above, so it stays out of extension data.
			foreach (var prop in jObject.Properties())
			{
				// The comparison is case-sensitive against contract names and against flat names
				// consumed above.
				if (!processedProperties.Contains(prop.Name))
				{
					extensionData[prop.Name] = prop.Value.ToObject<object>();
				}
			}
			foreach (var jsonProperty in extensionDataProperties)
			{
				// Every extension-data member receives the same dictionary. With no such member,
				// leftover names are dropped.
				jsonProperty.ValueProvider.SetValue(target, extensionData);
			}
			return target;
		}

		public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
        	if (writer == null)
				throw new ArgumentNullException(nameof(writer));
			if (value == null)
				throw new ArgumentNullException(nameof(value));
			if (serializer == null)
				throw new ArgumentNullException(nameof(serializer));

			// Defaults to the CLR class name. The JsonObject Id replaces it under the same rule
			// GetDerivedType reads with, but here it is compared against the immediate base
			// class's Id.
			var type =  value.GetType().Name;

			//If type is not the same as the class where the attribute is annotated (as in the Base Type), serialize with the Id.
			string valueId = value.GetType().GetTypeInfo().GetCustomAttribute<JsonObjectAttribute>()?.Id ??
			                 null;
			if (!String.IsNullOrEmpty(valueId) &&
			    valueId != (value.GetType().GetTypeInfo()
				    .BaseType.GetTypeInfo()
				    .GetCustomAttribute<JsonObjectAttribute>()?.Id))
				type = valueId;

			writer.WriteStartObject();
			writer.WritePropertyName(Discriminator);
			writer.WriteValue(type);
			SerializeProperties(writer, value, serializer);
			// serialization is normal from here on out, we just needed to get the discriminator in there.
			writer.WriteEndObject();
		}

		/// <summary>
		/// Writes the value's contract properties one by one into the already open object, so names
		/// can be rewritten and extension data inlined.
		/// </summary>
		private static void SerializeProperties(JsonWriter writer, object value, JsonSerializer serializer)
		{
			if (writer == null)
				throw new ArgumentNullException(nameof(writer));
			if (value == null)
				throw new ArgumentNullException(nameof(value));
			if (serializer == null)
				throw new ArgumentNullException(nameof(serializer));

			var resolver = serializer.ContractResolver;
			var contract = (JsonObjectContract)resolver.ResolveContract(value.GetType());

			for (var i = 0; i < contract.Properties.Count; i++)
			{
				var property = contract.Properties[i];
				var memberValue = property.ValueProvider.GetValue(value);

				// This runs before the required check. With NullValueHandling.Ignore, as in the
				// shared settings, a null required member is skipped instead of throwing.
				if (serializer.NullValueHandling == NullValueHandling.Ignore && memberValue == null)
				{
					continue;
				}

				if (!property.Ignored && property.Readable)
				{
					if (property.ShouldSerialize == null || property.ShouldSerialize(memberValue))
					{
						var newPropertyName = property.PropertyName;
						if (property.PropertyName.StartsWith("properties.", StringComparison.OrdinalIgnoreCase))
						{
							// Example: "properties.size" is written as "size", the flat form that
							// ReadJson falls back to.
							newPropertyName = property.PropertyName.Substring("properties.".Length);
						}
						if (property.Required == Required.Always ||
							property.AttributeProvider.GetAttributes(typeof(JsonRequiredAttribute), true).Any())
						{
							if (memberValue == null)
							{
								throw new JsonSerializationException(
									$"Property {newPropertyName} cannot be null in {value.GetType().Name}.");
							}
						}

						writer.WritePropertyName(newPropertyName);

						// A member's own converter is used only when it accepts the member's
						// declared type.
						if (property.Converter != null && property.Converter.CanConvert(property.PropertyType))
						{
							property.Converter.WriteJson(writer, memberValue, serializer);
						}
						else
						{
							if (property.Converter != null && property.Converter.GetType() ==
							    typeof(Newtonsoft.Json.Converters
								    .StringEnumConverter))
							{
								// A StringEnumConverter that cannot handle the declared type, such
								// as one on a collection of enums, is added once to the
								// serializer's converters. Nested enum values are then written as
								// names, and the converter stays in that serializer's list
								// afterwards.
								if (serializer.Converters.All(converter =>
									    converter.GetType() !=
									    typeof(Newtonsoft.Json.Converters
										    .StringEnumConverter)))
								{
									serializer.Converters.Add(property.Converter);
								}
							}

							serializer.Serialize(writer, memberValue);
						}
					}
				}

				if (JsonConvert.IsJsonExtensionData(property))
				{

					// Only IDictionary<string, object> values are inlined, each entry written as a
					// top-level property.
					if (memberValue is IDictionary<string, object> extensionData)
					{
						foreach (var kvp in extensionData)
						{
							writer.WritePropertyName(kvp.Key);
							serializer.Serialize(writer, kvp.Value);
						}
					}
				}
			}
		}
	}
}

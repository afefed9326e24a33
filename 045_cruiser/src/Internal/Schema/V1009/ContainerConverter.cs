/*
 * Flattens one nested object into its container's JSON. Writing turns the container into a JObject
 * and lifts the members of the property named at construction up to the top level. Reading walks
 * the top-level names and sets each one on the contained object when TContained has a public
 * property of that exact name, otherwise on the container; any other name is printed and skipped.
 * The contained instance is the one the TContainer constructor creates, so that constructor must
 * populate it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Internal.Schema.V1009
{
    public class ContainerConverter<TContained, TContainer> : JsonConverter where TContainer : new()
    {
        private readonly string _containedPropertyName;
        private readonly PropertyInfo _containedProperty;
        
        public ContainerConverter(string containedPropertyName)
        {
            _containedPropertyName = containedPropertyName;
            // The name must match a public property of TContainer, or ReadJson fails when it calls
            // GetValue on the null result.
            _containedProperty = typeof(TContainer).GetProperty(_containedPropertyName)!;
        }
        
        public override void WriteJson(JsonWriter writer, object? value, JsonSerializer serializer)
        {
            var json = JObject.FromObject(value!);
            if (json.ContainsKey(_containedPropertyName))
            {
                // Example: {"id":1,"inner":{"size":2}} with name "inner" is written as
                // {"id":1,"size":2}. A lifted key already present at the top level makes Add
                // throw.
                var contained = (json[_containedPropertyName] as JObject)!;
                json.Remove(_containedPropertyName);
            
                foreach (var x in contained)
                {
                    json.Add(x.Key, x.Value);
                }
            }
            json.WriteTo(writer);
        }

        public override object? ReadJson(JsonReader reader, Type objectType, object? existingValue,
            JsonSerializer serializer)
        {
            // Members marked JsonIgnore never match, so their JSON values are never set on them.
            var objectProperties = typeof(TContained).GetProperties()
                .Where(property => property.CustomAttributes.All(attribute => attribute.AttributeType != typeof(JsonIgnoreAttribute))).ToList();
            
            var containerProperties = typeof(TContainer).GetProperties()
                .Where(property => property.CustomAttributes.All(attribute => attribute.AttributeType != typeof(JsonIgnoreAttribute))).ToList();
            
            if (reader.TokenType != JsonToken.StartObject)
            {
                throw new JsonReaderException("Expected a { to being a " + objectType.Name);
            }

            // Steps onto the first property name. For {} the loop is skipped and a fresh container
            // is returned.
            reader.Read();

            var container = new TContainer();
            
            var contained = _containedProperty.GetValue(container);
            

            while (reader.TokenType == JsonToken.PropertyName)
            {
                var propertyName = (string)reader.Value!;
                reader.Read();
                // Values are read as tokens and converted to the matched property's type before
                // SetValue.
                var value = JToken.ReadFrom(reader);
                // JToken.ReadFrom leaves the reader on the value's last token, so this moves on to
                // the next name or to the closing EndObject. The method returns while positioned
                // there, as Json.NET expects of a converter.
                reader.Read();
                // Names are compared case-sensitively, and a TContained property wins over a
                // TContainer property of the same name.
                var property = objectProperties.FirstOrDefault(property => property.Name == propertyName);
                if (property == null)
                {
                     var property2 = containerProperties.FirstOrDefault(property => property.Name == propertyName);
                     if (property2 == null)
                     {
                         Console.WriteLine("Ignoring property " + propertyName);
                     }
                     else
                     {
                         property2.SetValue( container, value.ToObject(property2.PropertyType, serializer));
                     }
                }
                else
                {
                    property.SetValue(contained, value.ToObject(property.PropertyType, serializer));
                }
            }

            return container;
        }


        public override bool CanConvert(Type objectType)
        {
            return objectType == typeof(TContainer);
        }
        
    }
}

/*
 * Wraps Newtonsoft.Json behind one shared settings object, so every call here uses the same rules:
 * camelCase names, omitted nulls, ISO dates in UTC and ignored reference loops. It also registers
 * four converters, for SdcDateTime, vectors, types and enums as strings. The Deserialize helpers
 * turn a null result into an InvalidDataException, and ModifyDefaultSettings pushes the same
 * settings into Newtonsoft's global default.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json.Serialization;

namespace BelleZa.SdcSchema.lanrefen;

public static class JsonConvert
{
    /// <summary>
    /// The instance is shared and mutable, so changing its properties or its converter list affects
    /// every caller. The naming strategy arguments leave dictionary keys and explicitly specified
    /// names unchanged.
    /// </summary>
    public static readonly JsonSerializerSettings JsonSerializerSettings = new() {
        ContractResolver     = new CamelCasePropertyNamesContractResolver { NamingStrategy = new CamelCaseNamingStrategy(false,
                                                                                                                        false) },
        NullValueHandling    = NullValueHandling.Ignore,
        DateFormatHandling   = DateFormatHandling.IsoDateFormat,
        DateTimeZoneHandling = DateTimeZoneHandling.Utc,
        ReferenceLoopHandling = ReferenceLoopHandling.Ignore,
        Converters = new List<Newtonsoft.Json.JsonConverter> {
            new SdcDateTimeConverter(), new SdcVectorConverter(), new SdcTypeConverter(), new StringEnumConverter()
        }
    };

    public static void ModifyDefaultSettings()
    {
        // This applies to the whole process: any later Newtonsoft call made without its own
        // settings picks up this same instance.
        Newtonsoft.Json.JsonConvert.DefaultSettings = () => JsonSerializerSettings;
    }

    /// <summary>
    /// Builds a new serializer on each access.
    /// </summary>
    public static JsonSerializer JsonSerializer => JsonSerializer.CreateDefault(JsonSerializerSettings);

    public static T DeserializeObject<T>(string json, params Newtonsoft.Json.JsonConverter[] additionalConverters)
    {
        var converterSettings = JsonSerializerSettings;
        if (additionalConverters.Length > 0)
        {
            // Copies the settings and gives the copy a new list, so the extra converters never
            // leak into the shared instance; they are appended after the built-in four.
            converterSettings            = new JsonSerializerSettings(converterSettings);
            converterSettings.Converters =
                JsonSerializerSettings.Converters.Concat(additionalConverters).ToList();
        }

        // A JSON literal null, or anything else that deserializes to null, ends in the exception
        // rather than being returned.
        return Newtonsoft.Json.JsonConvert.DeserializeObject<T?>(json, converterSettings)
            ?? throw new
                    InvalidDataException("Provided JSON is either invalid or does not match type " + typeof(T).Name);
    }

    public static T DeserializeObject<T>(string json)
    {
        return Newtonsoft.Json.JsonConvert.DeserializeObject<T?>(json, JsonSerializerSettings)
            ?? throw new
                    InvalidDataException("Provided JSON is either invalid or does not match type " + typeof(T).Name);
    }

    public static object DeserializeObject(string json)
    {
        return Newtonsoft.Json.JsonConvert.DeserializeObject(json, JsonSerializerSettings)
            ?? throw new InvalidDataException("Provided JSON is invalid " + json);
    }

    public static string SerializeObject(object obj)
    {
        return Newtonsoft.Json.JsonConvert.SerializeObject(obj, JsonSerializerSettings);
    }

    /// <summary>
    /// True only when the property's attribute provider exists and reports
    /// JsonExtensionDataAttribute, inherited attributes included.
    /// </summary>
    public static bool IsJsonExtensionData(this JsonProperty property)
    {
        return property.AttributeProvider != null
            && property.AttributeProvider.GetAttributes(typeof(JsonExtensionDataAttribute), true).Any();
    }
}

public class JsonNewerThanCodeException(string fullTypeName, string message) : ApplicationException(message)
{
    public string FullTypeName { get; } = fullTypeName;
}

public class JsonOlderThanCodeException(string fullTypeName, string message) : ApplicationException(message)
{
    public string FullTypeName { get; } = fullTypeName;
}

/*
 * Feature subtype that has no properties of its own.
 */
using Newtonsoft.Json;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Surface : Feature
    {
    }
}

/*
 * Abstract base that the feature classes derive from, carrying the polymorphic JSON converter.
 */
using Newtonsoft.Json;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public abstract class Feature
    {
        protected Feature()
        {
        }
    }
}

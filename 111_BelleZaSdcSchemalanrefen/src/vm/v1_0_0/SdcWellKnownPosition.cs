/*
 * Describes a named position as joint values keyed by joint name, serialized as "name" and
 * "jointPositionsByName". It implements the business-entity interfaces alongside its own. Clone
 * returns an independent copy of the name and the joint map.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [Newtonsoft.Json.JsonObjectAttribute()]
    public class SdcWellKnownPosition :
            ISdcWellKnownPosition,
            BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity,
            BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract,
            BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
            System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen.vm:WellKnownPosition-1.0.0";

        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcBareTypeName = "WellKnownPosition";

        /// <summary>
        /// Optional in JSON: a missing key leaves the empty dictionary from the initializer.
        /// </summary>
        [Newtonsoft.Json.JsonPropertyAttribute("jointPositionsByName")]
        public System.Collections.Generic.Dictionary<string, double> JointPositionsByName { get; set; } = new System.Collections.Generic.Dictionary<string, double>();

        /// <summary>
        /// Required.Always makes reading JSON without a non-null "name" fail.
        /// </summary>
        [Newtonsoft.Json.JsonPropertyAttribute("name", Required=Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Default ctor
        /// </summary>
        public SdcWellKnownPosition()
        {
        }

        /// <summary>
        /// Clone method
        /// </summary>
        public virtual object Clone()
        {
            // ToDictionary creates a new dictionary with the default comparer, and the double
            // values are copied, so changing the clone's joints leaves this object untouched. Name
            // is a string, and strings are immutable, so sharing the same instance between both
            // objects has no effect on either.
            return new SdcWellKnownPosition
            {
                JointPositionsByName = JointPositionsByName.ToDictionary(entry => entry.Key,
                                               entry => entry.Value),
                Name = Name,
            };
        }

        [Newtonsoft.Json.JsonIgnoreAttribute]
        public string SdcJsonType => SdcStaticJsonType;
    }
}

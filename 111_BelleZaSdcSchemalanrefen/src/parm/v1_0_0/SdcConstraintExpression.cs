/*
 * Holds a named constraint expression together with a single parameter reference, serialised as
 * JSON under a fixed type string. It defaults to empty strings and SdcParameter__Ref.Empty until
 * deserialised or set.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [JsonObjectAttribute]
    public class SdcConstraintExpression : ISdcConstraintExpression {
    
        [JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen.parm:ConstraintExpression-1.0.0";
    
        [JsonIgnoreAttribute]
        public const string SdcBareTypeName = "ConstraintExpression";

        [JsonPropertyAttribute("expression")]
        [JsonRequired]
        public string Expression { get; set; } = "";

        /// <summary>
        /// Required in JSON: deserialization fails when "parameters" is missing or null. The value
        /// is one reference, not a list.
        /// </summary>
        [JsonPropertyAttribute("parameters")]
        [JsonRequired]
        public SdcParameter__Ref Parameters { get; set; } = SdcParameter__Ref.Empty;

        [JsonPropertyAttribute("name")]
        [JsonRequired]
        public string Name { get; set; } = "";
    
        public SdcConstraintExpression() { }

        /// <summary>
        /// Every member is a string or a readonly struct reference, so plain assignment gives a
        /// copy that shares nothing mutable.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcConstraintExpression()
                   {
                       Expression = Expression, 
                       Parameters = Parameters, 
                       Name = Name
                   };
        }

    
        [JsonIgnoreAttribute]
        public string SdcJsonType
        {
            get
            {
                return SdcStaticJsonType;
            }
        }
    }
}

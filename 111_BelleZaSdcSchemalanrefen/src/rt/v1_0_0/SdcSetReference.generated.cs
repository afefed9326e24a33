/*
 * Holds a dimension's pointer to its universe as a single base-set reference that JSON requires
 * and Clone copies by value; until set, it holds the Empty base-set reference.
 */
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    #pragma warning disable //Disable file-wide to eliminate duplication of warning issued in base classes
    
using Newtonsoft.Json;

using lanrefen = BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
    
    /// <summary>
    /// Reference of a universe in a Dimension
    /// </summary>
    [Newtonsoft.Json.JsonObjectAttribute]
    public class SdcSetReference : ISdcSetReference
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.rt:SetReference-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "SetReference";
        
        /// <summary>
        /// JsonRequired makes Newtonsoft fail on input whose "set" is missing or null.
        /// </summary>
        [JsonProperty("set")]
        [JsonRequired]
        public lanrefen.rt.v1_0_0.SdcSetBase__Ref Set { get; set; } = lanrefen.rt.v1_0_0.SdcSetBase__Ref.Empty;
        
        public SdcSetReference()
        {
        }
        
		/// <summary>
		/// Create a copy of this object
		/// </summary>
        public virtual object Clone() => new SdcSetReference()
        {
            Set = this.Set
        };
        
        /// <summary>
        /// Returns the fixed tag for every instance and is not written to JSON.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}

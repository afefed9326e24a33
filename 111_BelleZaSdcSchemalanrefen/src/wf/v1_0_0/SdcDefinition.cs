/*
 * Holds an entity with no instance state; every instance reports the fixed type tag
 * "lanrefen.wf:Definition-1.0.0" through SdcJsonType.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0;

// Entity type 'lanrefen.wf:Definition-1.0.0'
[JsonObject]
public class SdcDefinition 
    : ISdcDefinition
{    
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.wf:Definition-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "Definition";
        
    public SdcDefinition() {}

    /// <summary>
    /// Returns a fresh instance, since there is nothing to copy.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcDefinition()
        {};
    }

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;    
    
}

/*
 * Holds a required name and a free-form string-to-string settings map for a part instance,
 * serialized with Newtonsoft.Json and tagged by the type string
 * "lanrefen.vm:PartInstanceSettings-1.0.0".
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
 using System;
 using System.Collections.Generic;
 using System.Linq;
 using Newtonsoft.Json;

  [JsonObject]
  public class SdcPartInstanceSettings : BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcPartInstanceSettings
  {
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.vm:PartInstanceSettings-1.0.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "PartInstanceSettings";


    public SdcPartInstanceSettings() { }

    /// <summary>
    /// Copies Settings into a new dictionary, so adding or removing keys on the clone leaves the
    /// original's map untouched.
    /// </summary>
    public virtual object Clone() { return(new SdcPartInstanceSettings() { Settings = this.Settings.ToDictionary(entry => entry.Key, entry => entry.Value), Name = this.Name }); }

    [JsonProperty("settings")]
    public System.Collections.Generic.Dictionary<System.String, System.String> Settings { get; set; } = new System.Collections.Generic.Dictionary<System.String, System.String>();

    [JsonProperty("name"), JsonRequired]
    public System.String Name { get; set; } = "";

    [JsonIgnore]
    public string SdcJsonType { get { return (SdcStaticJsonType); } }
  }
} // End of namespace

/*
 * JSON model of a unit prefix. It has a required name, symbol, notes and numeric value, optional
 * alternate names and symbols, a prefix type, and optional derived-from and special-function parts
 * typed by interface. Clone copies both string lists into new lists and clones the two nested
 * parts through their own Clone, so edits to the copy's lists or nested objects do not reach the
 * original.
 */
using System.Collections.Generic;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[JsonObject]
public class SdcPrefix : ISdcPrefix
{
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.uq:Prefix-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "Prefix";
    [JsonProperty("name")]
    [JsonRequired] public string Name { get; set; } = "";
    /// <summary>
    /// NullValueHandling.Ignore omits a null list when writing and skips a JSON null when reading,
    /// leaving the empty list from the initializer.
    /// </summary>
    [JsonProperty("otherNames", NullValueHandling = NullValueHandling.Ignore)]
    public List<string> OtherNames { get; set; } = new List<string>();
    [JsonProperty("symbol")]
    [JsonRequired] public string Symbol { get; set; } = "";
    [JsonProperty("otherSymbols", NullValueHandling = NullValueHandling.Ignore)]
    public List<string> OtherSymbols { get; set; } = new List<string>();
    [JsonProperty("notes")]
    [JsonRequired] public string Notes { get; set; } = "";
    public SdcPrefix()
    {
    }
    public virtual object Clone()
    {
        // ConvertAll is called on OtherNames and OtherSymbols, so both must be non-null when
        // cloning; null nested parts stay null in the copy.
        return new SdcPrefix()
        {
            Value = this.Value,
            Name = this.Name,
            OtherNames = this.OtherNames.ConvertAll<string>(x => x),
            Symbol = this.Symbol,
            OtherSymbols = this.OtherSymbols.ConvertAll<string>(x => x),
            PrefixType = this.PrefixType,
            DerivedFrom = (this.DerivedFrom is null ? null : (ISdcEntityDerived)this.DerivedFrom.Clone()),
            SpecialFunction = (this.SpecialFunction is null ? null : (ISdcFunction)this.SpecialFunction.Clone()),
            Notes = this.Notes,
        };
    }
    [JsonProperty("value")]
    [JsonRequired] public double Value { get; set; }
    [JsonProperty("prefixType")]
    public SdcEnum_PrefixType__SdcEntity PrefixType { get; set; }
    [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcEntityDerived DerivedFrom { get; set; }
    [JsonProperty("specialFunction", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcFunction SpecialFunction { get; set; }
    [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
}

/*
 * JSON model of a physical quantity. It has required related text, name, symbol and notes,
 * optional alternate names and symbols, a prefix type, and optional derived-from and
 * special-function parts. Clone gives a copy whose lists and nested parts are separate objects, so
 * changing them on the copy leaves the source untouched. Strings and the prefix type are assigned
 * directly.
 */
using System.Collections.Generic;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[JsonObject]
public class SdcQuantity : ISdcQuantity
{
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.uq:Quantity-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "Quantity";
    /// <summary>
    /// JsonRequired: reading JSON without "related" fails; the empty-string default applies only to
    /// instances built in code.
    /// </summary>
    [JsonProperty("related")]
    [JsonRequired] public string Related { get; set; } = "";
    [JsonProperty("name")]
    [JsonRequired] public string Name { get; set; } = "";
    [JsonProperty("otherNames", NullValueHandling = NullValueHandling.Ignore)]
    public List<string> OtherNames { get; set; } = new List<string>();
    [JsonProperty("symbol")]
    [JsonRequired] public string Symbol { get; set; } = "";
    [JsonProperty("otherSymbols", NullValueHandling = NullValueHandling.Ignore)]
    public List<string> OtherSymbols { get; set; } = new List<string>();
    [JsonProperty("notes")]
    [JsonRequired] public string Notes { get; set; } = "";
    public SdcQuantity()
    {
    }
    public virtual object Clone()
    {
        // DerivedFrom and SpecialFunction are cloned through their own Clone and cast back to
        // their interfaces; a null part stays null.
        return new SdcQuantity()
        {
            Related = this.Related,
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
    [JsonProperty("prefixType")]
    public SdcEnum_PrefixType__SdcEntity PrefixType { get; set; }
    /// <summary>
    /// Left out of the written JSON when null.
    /// </summary>
    [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcEntityDerived DerivedFrom { get; set; }
    [JsonProperty("specialFunction", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcFunction SpecialFunction { get; set; }
    [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
}

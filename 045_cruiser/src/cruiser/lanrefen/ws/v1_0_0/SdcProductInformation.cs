#nullable disable

using System;
using cruiser.generated;
using cruiser.lanrefen.st.v1_0_0;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace cruiser.lanrefen.ws.v1_0_0
{
  /// <summary>
  /// Class representing product information.
  /// </summary>
  [JsonObject]
  public class SdcProductInformation : SdcBusinessEntity
  {
    /// <summary>
    /// Organization that created this item.
    /// </summary>
    [JsonProperty("manufacturer")]
    public SdcOrganizationRef Manufacturer = new SdcOrganizationRef();

    /// <summary>
    /// Manufacturer's series part number.
    /// </summary>
    [JsonProperty("series")]
    public String Series = "";

    /// <summary>
    /// Manufacturer's specific part number.
    /// </summary>
    [JsonProperty("model")]
    public String Model = "";

    /// <summary>
    /// Part number that uniquely defines this item.
    /// </summary>
    [JsonProperty("partNumber")]
    public String PartNumber = "";

    /// <summary>
    /// Human-readable description of the product.
    /// </summary>
    [JsonProperty("description")]
    public String Description = "";

    /// <summary>
    /// Basic Constructor
    /// </summary>
    public SdcProductInformation() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcProductInformation object from which to copy.</param>
    public SdcProductInformation(SdcProductInformation source) : base(source)
    {
      // Manufacturer is assigned, not cloned, so the source and the copy share one
      // SdcOrganizationRef instance and refer to the same organization.
      Manufacturer = source.Manufacturer;
      // The remaining fields are immutable strings, so assigning them copies them safely.
      Series = source.Series;
      Model = source.Model;
      PartNumber = source.PartNumber;
      Description = source.Description;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // Builds the copy through the copy constructor. The Manufacturer reference stays shared with
      // this instance.
      return new SdcProductInformation(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.ws:ProductInformation-1.0.0";
  }
}

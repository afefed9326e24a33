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
  /// Class representing an Organization in the system.
  /// </summary>
  [JsonObject]
  public class SdcOrganization : SdcBusinessEntity, IRefable
  {
    /// <summary>
    /// Primary key that uniquely identifies this object.
    /// </summary>
    public SdcOrganizationRef SdcOrganizationRef;
    /// <summary>
    /// Primary key that uniquely identifies this object.
    /// </summary>
    [JsonIgnore]
    public SdcRef Ref => SdcOrganizationRef;

    /// <summary>
    /// Default Constructor
    /// </summary>
    public SdcOrganization() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcOrganization object from which to copy.</param>
    public SdcOrganization(SdcOrganization source) : base(source)
    {
      // Runs after the base copy constructor, so base state is in place before the key is set.
      InitializeAfterCopy(source);
    }

    /// <summary>
    /// The reference is assigned, not cloned, so the copy and the source share the same
    /// SdcOrganizationRef instance and therefore the same identity. A null key stays null.
    /// </summary>
    void InitializeAfterCopy(SdcOrganization source)
    {
      // Shares the reference object. Replacing the field on one instance does not affect the
      // other, but changing the shared ref object itself would show through both.
      SdcOrganizationRef = source.SdcOrganizationRef;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      return new SdcOrganization(this);
    }

    /// <summary>
    /// The type the object will be serialized with. 
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.ws:Organization-1.0.0";
  }
}

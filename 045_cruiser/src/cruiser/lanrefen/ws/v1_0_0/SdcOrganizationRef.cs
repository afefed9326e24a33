#nullable disable

using System;
using cruiser.generated;
using cruiser.lanrefen.st.v1_0_0;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.ws.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json.Linq;
using System.ComponentModel;

namespace cruiser.lanrefen.ws.v1_0_0
{
  /// <summary>
  /// Class representing a reference to an SdcOrganization object in the system.
  /// </summary>
  [TypeConverter(typeof(RefTypeConverter<SdcOrganizationRef>))]
  public class SdcOrganizationRef : SdcBusinessEntityRef
  {
    /// <summary>
    /// Dereferencer for this type of reference.
    /// </summary>
    public static Func<SdcOrganizationRef, System.Threading.Tasks.Task<SdcOrganization>> Dereferencer { private get; set; }

    /// <summary>
    /// Dereferences a SdcOrganizationRef.
    /// </summary>
    /// <returns>An SdcOrganization if the reference exists, null if it does not exist.</returns>
    public async System.Threading.Tasks.Task<SdcOrganization> DerefAsync()
    {
      // Resolving any SdcOrganizationRef needs the static Dereferencer to be assigned first. If it
      // is unset, this always throws.
      if (Dereferencer == null) throw new DereferencerNotConfiguredException<SdcOrganizationRef>();
      // The task result is returned unchanged, so null means no organization matched this
      // reference.
      return await Dereferencer(this);
    }

    /// <summary>
    /// Checks if the reference is valid.
    /// </summary>
    /// <returns>True if valid, false if not.</returns>
    public async System.Threading.Tasks.Task<Boolean> IsValid()
    {
      // A missing dereferencer is rethrown. Any other exception, or a null result, reports the
      // reference as invalid.
      try { return ( await DerefAsync() ) != null; }
      catch(DereferencerNotConfiguredException<SdcOrganizationRef>) { throw; }
      catch(Exception) { return false; }
    }

    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcOrganizationRef(SdcOrganizationRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcOrganizationRef</param>
    public SdcOrganizationRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcOrganizationRef() : base("ORGANIZATION", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcBusinessEntityRef object
    /// </summary>
    /// <param name="source">SdcBusinessEntityRef to convert</param>
    public SdcOrganizationRef(SdcBusinessEntityRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcBusinessEntityAbstractRef object
    /// </summary>
    /// <param name="source">SdcBusinessEntityAbstractRef to convert</param>
    public SdcOrganizationRef(SdcBusinessEntityAbstractRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcOrganizationRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcOrganizationRef(Guid source) : base("ORGANIZATION", source) { }

    /// <summary>
    /// A "null" SdcOrganizationRef that holds a value unlikely to ever match that of any actual SdcOrganization 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcOrganizationRef Empty = new SdcOrganizationRef(Guid.Empty);
  }
}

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
  /// Class representing a reference to an SdcProductInformation object in the system.
  /// </summary>
  [TypeConverter(typeof(RefTypeConverter<SdcProductInformationRef>))]
  public class SdcProductInformationRef : SdcBusinessEntityRef
  {
    /// <summary>
    /// Dereferencer for this type of reference.
    /// </summary>
    public static Func<SdcProductInformationRef, System.Threading.Tasks.Task<SdcProductInformation>> Dereferencer { private get; set; }

    /// <summary>
    /// Dereferences a SdcProductInformationRef.
    /// </summary>
    /// <returns>An SdcProductInformation if the reference exists, null if it does not exist.</returns>
    public async System.Threading.Tasks.Task<SdcProductInformation> DerefAsync()
    {
      // The static Dereferencer must be assigned before use. If it is unset, this throws rather
      // than returning null, so callers can tell a setup problem from a reference that does not
      // exist.
      if (Dereferencer == null) throw new DereferencerNotConfiguredException<SdcProductInformationRef>();
      // Whatever the dereferencer returns is passed back as it is. A null result means the product
      // information was not found.
      return await Dereferencer(this);
    }

    /// <summary>
    /// Checks if the reference is valid.
    /// </summary>
    /// <returns>True if valid, false if not.</returns>
    public async System.Threading.Tasks.Task<Boolean> IsValid()
    {
      // Returns true only when the dereferencer yields a non-null object. Its exceptions turn into
      // false, but a missing dereferencer still propagates as an exception.
      try { return ( await DerefAsync() ) != null; }
      catch(DereferencerNotConfiguredException<SdcProductInformationRef>) { throw; }
      catch(Exception) { return false; }
    }

    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcProductInformationRef(SdcProductInformationRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcProductInformationRef</param>
    public SdcProductInformationRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcProductInformationRef() : base("PRODUCTINFORMATION", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcBusinessEntityRef object
    /// </summary>
    /// <param name="source">SdcBusinessEntityRef to convert</param>
    public SdcProductInformationRef(SdcBusinessEntityRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcBusinessEntityAbstractRef object
    /// </summary>
    /// <param name="source">SdcBusinessEntityAbstractRef to convert</param>
    public SdcProductInformationRef(SdcBusinessEntityAbstractRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcProductInformationRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcProductInformationRef(Guid source) : base("PRODUCTINFORMATION", source) { }

    /// <summary>
    /// A "null" SdcProductInformationRef that holds a value unlikely to ever match that of any actual SdcProductInformation 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcProductInformationRef Empty = new SdcProductInformationRef(Guid.Empty);
  }
}

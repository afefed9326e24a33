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
  /// Class representing a reference to an SdcAuthoringInformation object in the system.
  /// </summary>
  [TypeConverter(typeof(RefTypeConverter<SdcAuthoringInformationRef>))]
  public class SdcAuthoringInformationRef : SdcBusinessEntityRef
  {
    /// <summary>
    /// Dereferencer for this type of reference.
    /// </summary>
    public static Func<SdcAuthoringInformationRef, System.Threading.Tasks.Task<SdcAuthoringInformation>> Dereferencer { private get; set; }

    /// <summary>
    /// Dereferences a SdcAuthoringInformationRef.
    /// </summary>
    /// <returns>An SdcAuthoringInformation if the reference exists, null if it does not exist.</returns>
    public async System.Threading.Tasks.Task<SdcAuthoringInformation> DerefAsync()
    {
      // The static Dereferencer must be set once before any ref of this type is resolved. Without
      // it this always throws instead of returning null, so a missing setup cannot be mistaken for
      // a reference that does not exist.
      if (Dereferencer == null) throw new DereferencerNotConfiguredException<SdcAuthoringInformationRef>();
      // A null result from the dereferencer is passed straight through and means the target was
      // not found.
      return await Dereferencer(this);
    }

    /// <summary>
    /// Checks if the reference is valid.
    /// </summary>
    /// <returns>True if valid, false if not.</returns>
    public async System.Threading.Tasks.Task<Boolean> IsValid()
    {
      // A null result gives false. Any failure inside the dereferencer is swallowed and also gives
      // false, except a missing dereferencer, which is rethrown so a setup problem is not reported
      // as an invalid reference.
      try { return ( await DerefAsync() ) != null; }
      catch(DereferencerNotConfiguredException<SdcAuthoringInformationRef>) { throw; }
      catch(Exception) { return false; }
    }

    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcAuthoringInformationRef(SdcAuthoringInformationRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcAuthoringInformationRef</param>
    public SdcAuthoringInformationRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcAuthoringInformationRef() : base("AUTHORINGINFORMATION", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcBusinessEntityRef object
    /// </summary>
    /// <param name="source">SdcBusinessEntityRef to convert</param>
    public SdcAuthoringInformationRef(SdcBusinessEntityRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcBusinessEntityAbstractRef object
    /// </summary>
    /// <param name="source">SdcBusinessEntityAbstractRef to convert</param>
    public SdcAuthoringInformationRef(SdcBusinessEntityAbstractRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcAuthoringInformationRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcAuthoringInformationRef(Guid source) : base("AUTHORINGINFORMATION", source) { }

    /// <summary>
    /// A "null" SdcAuthoringInformationRef that holds a value unlikely to ever match that of any actual SdcAuthoringInformation 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcAuthoringInformationRef Empty = new SdcAuthoringInformationRef(Guid.Empty);
  }
}

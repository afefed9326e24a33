using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
public interface ISdcISOAuxiliaryIndicatorDatumCell : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
{
/// <summary>
/// The grouped types list the kinds of datum this cell may hold.
/// </summary>
[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "IsoAuxiliaryDatumWithFeatureRef,IsoAuxiliaryDatumWithoutFeatureRef", DescriptionTrack : "", DefinedInRef : "SdcISOAuxiliaryIndicatorDatumCell-1.0.0")]
ulong Id {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "IsoAuxiliaryDatumWithFeatureRef,IsoAuxiliaryDatumWithoutFeatureRef", DescriptionTrack : "", DefinedInRef : "SdcISOAuxiliaryIndicatorDatumCell-1.0.0")]
ISdcISOBaseDatumIndicator DatumIndicator {get; set;}
}
}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
public interface ISdcISOBaseDatumIndicator : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
{
}
}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
public interface ISdcISOCommonDatumIndicator : BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.ISdcISOBaseDatumIndicator
{
[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISOCommonDatumIndicator-1.0.0")]
List<ISdcISOBaseDatumIndicator> DatumIndicators {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISOCommonDatumIndicator-1.0.0")]
ISdcISODatumMaterialModifier MaterialModifier {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISOCommonDatumIndicator-1.0.0")]
[SdcDesignPropertyAttribute(DesignProperty: "")]
Nullable<double> ProjectedDistance {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISOCommonDatumIndicator-1.0.0")]
ISdcISOSectionModifier SectionModifier {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISOCommonDatumIndicator-1.0.0")]
ISdcISODatumSituationFeature DatumSituationFeature {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "iSOOrientationConstraint.Name", LabelTrack : "iSOOrientationConstraint.Name", GroupedTypesTrack : "", DescriptionTrack : "iSOOrientationConstraint.Description", DefinedInRef : "SdcISOCommonDatumIndicator-1.0.0")]
ISdcISOOrientationConstraint OrientationConstraint {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "iSODistanceConstraint.Name", LabelTrack : "iSODistanceConstraint.Name", GroupedTypesTrack : "", DescriptionTrack : "iSODistanceConstraint.Description", DefinedInRef : "SdcISOCommonDatumIndicator-1.0.0")]
ISdcISODistanceConstraint DistanceConstraint {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISOCommonDatumIndicator-1.0.0")]
[SdcDesignPropertyAttribute(DesignProperty: "")]
bool CfModifier {get; set;}
}
}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
public interface ISdcISODatum : BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.ISdcBaseDatum
{
[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISODatum-1.0.0")]
[SdcDesignPropertyAttribute(DesignProperty: "Datum.Name")]
new string Name {get; set;}

[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISODatum-1.0.0")]
new string Description {get; set;}

/// <summary>
/// The grouped types list the feature kinds these ids may point to.
/// </summary>
[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "IsoAxisGeometry,IsoCenterPointFeature,IsoCircleFeature,IsoContourElementFeature,IsoCopyImageFeature,IsoCratedFeature,IsoCylinderFeature,IsoFeatureWithSizeAndForm,IsoFeatureWithSize,IsoHalfSphereFeature", DescriptionTrack : "", DefinedInRef : "SdcISODatum-1.0.0")]
new List<ulong> FeatureIds {get; set;}
}
}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
public interface ISdcISODatumMaterialModifier : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
{
[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISODatumMaterialModifier-1.0.0")]
[SdcDesignPropertyAttribute(DesignProperty: "")]
SdcEnum_ISODatumMaterialModifier__SdcISODatumMaterialModifier ISODatumMaterialModifier {get; set;}
}

/// <summary>
/// Typed reference to a material modifier, serialized as "ISODATUMMATERIALMODIFIER:&lt;guid&gt;"
/// through the shared reference converters.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcISODatumMaterialModifier__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcISODatumMaterialModifier__Ref : ISdc__Ref
{
/// <summary>
/// Tag put in front of a bare GUID or value to form the full reference string.
/// </summary>
public const string Knuckle = "ISODATUMMATERIALMODIFIER";

/// <summary>
/// Converts a SDC Reference, which is faithful to the protocol, to a 
/// SdcISODatumMaterialModifier__Ref.
/// </summary>
/// <returns>
/// A new SdcISODatumMaterialModifier__Ref
/// </returns>
/// <param name="source">
/// source A SDC QueryService Reference, not a Model Reference.
/// </param>
public static explicit operator SdcISODatumMaterialModifier__Ref(Sdc__Ref source)
{
// The whole string is passed through, so the generic reference's own prefix is kept rather than
// replaced by this type's tag.
return new SdcISODatumMaterialModifier__Ref(source.AsString);
}

/// <summary>
/// Converts a SdcISODatumMaterialModifier__Ref to a SDC Reference.  
/// </summary>
/// <returns>SdcISODatumMaterialModifier__Ref</returns>
/// <param name="source">source</param>
public static implicit operator Sdc__Ref(SdcISODatumMaterialModifier__Ref source)
{
return new Sdc__Ref(source.AsString);
}

/// <summary>
/// Creates a new SDC Reference for SdcISODatumMaterialModifier. This constructor allows
/// for creatiing a SDC Reference to SdcISODatumMaterialModifier using the 
/// SDC model reference form of a full reference.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="value">
/// value
/// </param>
public SdcISODatumMaterialModifier__Ref(string value)
{
// Any value that already holds a colon is kept verbatim, even when its prefix is another type's
// tag; only a bare value gets this type's tag, so "abc" becomes "ISODATUMMATERIALMODIFIER:abc".
if (value.Contains(":"))
{
AsString = value;
}
else
{
AsString = $"ISODATUMMATERIALMODIFIER:{value}";
}
}

/// <summary>
/// Creates a new SDC Reference for ISODatumMaterialModifier. This constructor allows
/// for creatiing a SDC Reference to ISODatumMaterialModifier using just the Guid.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="source">
/// A Guid.
/// </param>
public SdcISODatumMaterialModifier__Ref(Guid source)
{
AsString = $"ISODATUMMATERIALMODIFIER:{source.ToString()}";
}

/// <summary>
/// Default Constructor, used for serialization deserialization.
/// </summary>
public SdcISODatumMaterialModifier__Ref()
: this(Guid.NewGuid())
{
}

public string AsString { get; init; }

[JsonIgnore]
public Guid AsGuid {
get {
// Throws FormatException when the text after the last colon is not a GUID, for example a reference
// built from a plain non-GUID string.
return Guid.Parse( GuidString);
}
}

public string GuidString {
get {
// Only the text after the last colon counts, so "ISODATUMMATERIALMODIFIER:abc" yields "abc", and a
// value with no colon yields the whole string.
return AsString.Split(':').Last();
}
}

public override string ToString()
{
return AsString; 
}

/// <summary>
/// Tests for equality. Overrides the default implementation of the == operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator ==(SdcISODatumMaterialModifier__Ref lhs, SdcISODatumMaterialModifier__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

/// <summary>
/// Tests for not equal. Overrides the default implementation of the != operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are not the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator !=(SdcISODatumMaterialModifier__Ref lhs, SdcISODatumMaterialModifier__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="other">Another value</param>
public bool Equals(SdcISODatumMaterialModifier__Ref other)
{
return GuidString == other.GuidString;
}

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="obj">Another value</param>
public override bool Equals(object obj)
{
if (obj is SdcISODatumMaterialModifier__Ref)
{
SdcISODatumMaterialModifier__Ref other = (SdcISODatumMaterialModifier__Ref)obj;
return Equals(other);
}
return false;
}

/// <summary>
/// Returns a hash code for this SdcISODatumMaterialModifier__Ref.
/// </summary>
/// <returns>
/// A hash code for the current object.
/// </returns>
public override int GetHashCode()
{
// Hashes the text after the last colon only, like equality.
return GuidString.GetHashCode();
}

/// <summary>
/// Empty
/// </summary>
public static SdcISODatumMaterialModifier__Ref Empty = new SdcISODatumMaterialModifier__Ref(Guid.Empty);

public static readonly Type TypeReferredTo = typeof(SdcISODatumMaterialModifier);
}

}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
/// <summary>
/// 0 (Empty) is the value of a freshly built modifier.
/// </summary>
public enum SdcEnum_ISODatumMaterialModifier__SdcISODatumMaterialModifier
{
Empty = 0,

FreeState = 1,
}
}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
public interface ISdcISODatumReferenceCell : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
{
[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISODatumReferenceCell-1.0.0")]
ISdcISOBaseDatumIndicator DatumIndicator {get; set;}
}
}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
public interface ISdcISODatumSituationFeature : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
{
[SdcContainedPropertiesAttribute(NameTrack : "", LabelTrack : "", GroupedTypesTrack : "", DescriptionTrack : "", DefinedInRef : "SdcISODatumSituationFeature-1.0.0")]
[SdcDesignPropertyAttribute(DesignProperty: "")]
SdcEnum_ISODatumSituationFeature__SdcISODatumSituationFeature ISODatumSituationFeature {get; set;}
}
}

//================================================================
//== Concrete SdcISOAuxiliaryFeatureIndicator__Ref definitions ==
//================================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOAuxiliaryFeatureIndicator__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcISOAuxiliaryFeatureIndicator__Ref : ISdc__Ref
{
public const string Knuckle = "ISOAUXILIARYFEATUREINDICATOR";

/// <summary>
/// Converts a SDC Reference, which is faithful to the protocol, to a 
/// SdcISOAuxiliaryFeatureIndicator__Ref.
/// </summary>
/// <returns>
/// A new SdcISOAuxiliaryFeatureIndicator__Ref
/// </returns>
/// <param name="source">
/// source A SDC QueryService Reference, not a Model Reference.
/// </param>
public static explicit operator SdcISOAuxiliaryFeatureIndicator__Ref(Sdc__Ref source)
{
return new SdcISOAuxiliaryFeatureIndicator__Ref(source.AsString);
}

/// <summary>
/// Converts a SdcISOAuxiliaryFeatureIndicator__Ref to a SDC Reference.  
/// </summary>
/// <returns>SdcISOAuxiliaryFeatureIndicator__Ref</returns>
/// <param name="source">source</param>
public static implicit operator Sdc__Ref(SdcISOAuxiliaryFeatureIndicator__Ref source)
{
return new Sdc__Ref(source.AsString);
}

/// <summary>
/// Creates a new SDC Reference for SdcISOAuxiliaryFeatureIndicator. This constructor allows
/// for creatiing a SDC Reference to SdcISOAuxiliaryFeatureIndicator using the 
/// SDC model reference form of a full reference.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="value">
/// value
/// </param>
public SdcISOAuxiliaryFeatureIndicator__Ref(string value)
{
if (value.Contains(":"))
{
AsString = value;
}
else
{
AsString = $"ISOAUXILIARYFEATUREINDICATOR:{value}";
}
}

/// <summary>
/// Creates a new SDC Reference for ISOAuxiliaryFeatureIndicator. This constructor allows
/// for creatiing a SDC Reference to ISOAuxiliaryFeatureIndicator using just the Guid.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="source">
/// A Guid.
/// </param>
public SdcISOAuxiliaryFeatureIndicator__Ref(Guid source)
{
AsString = $"ISOAUXILIARYFEATUREINDICATOR:{source.ToString()}";
}

/// <summary>
/// Default Constructor, used for serialization deserialization.
/// </summary>
public SdcISOAuxiliaryFeatureIndicator__Ref()
: this(Guid.NewGuid())
{
}

public string AsString { get; init; }

[JsonIgnore]
public Guid AsGuid {
get {
return Guid.Parse( GuidString);
}
}

public string GuidString {
get {
return AsString.Split(':').Last();
}
}

public override string ToString()
{
return AsString; 
}

/// <summary>
/// Tests for equality. Overrides the default implementation of the == operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator ==(SdcISOAuxiliaryFeatureIndicator__Ref lhs, SdcISOAuxiliaryFeatureIndicator__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

/// <summary>
/// Tests for not equal. Overrides the default implementation of the != operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are not the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator !=(SdcISOAuxiliaryFeatureIndicator__Ref lhs, SdcISOAuxiliaryFeatureIndicator__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="other">Another value</param>
public bool Equals(SdcISOAuxiliaryFeatureIndicator__Ref other)
{
return GuidString == other.GuidString;
}

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="obj">Another value</param>
public override bool Equals(object obj)
{
if (obj is SdcISOAuxiliaryFeatureIndicator__Ref)
{
SdcISOAuxiliaryFeatureIndicator__Ref other = (SdcISOAuxiliaryFeatureIndicator__Ref)obj;
return Equals(other);
}
return false;
}

/// <summary>
/// Returns a hash code for this SdcISOAuxiliaryFeatureIndicator__Ref.
/// </summary>
/// <returns>
/// A hash code for the current object.
/// </returns>
public override int GetHashCode()
{
return GuidString.GetHashCode();
}

/// <summary>
/// Empty
/// </summary>
public static SdcISOAuxiliaryFeatureIndicator__Ref Empty = new SdcISOAuxiliaryFeatureIndicator__Ref(Guid.Empty);

public static readonly Type TypeReferredTo = typeof(SdcISOAuxiliaryFeatureIndicator);
}

}

//====================================================================
//== Concrete SdcISOAuxiliaryIndicatorDatumCell class definition   ==
//====================================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[JsonObject]
public class SdcISOAuxiliaryIndicatorDatumCell : ISdcISOAuxiliaryIndicatorDatumCell, ICloneable
{
/// <summary>
/// JsonType for this object.
/// </summary>
[JsonIgnore]
public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOAuxiliaryIndicatorDatumCell-1.0.0";

/// <summary>
/// BareTypeName for this object.
/// </summary>
[JsonIgnore]
public const string SdcBareTypeName = "ISOAuxiliaryIndicatorDatumCell";

//--- PropertyName: Id   Knuckle: ID
[JsonProperty("id")]
[JsonRequired()]
public ulong Id { get; set; }

//--- PropertyName: DatumIndicator   Knuckle: DATUMINDICATOR
[JsonProperty("datumIndicator")]
[JsonRequired()]
public ISdcISOBaseDatumIndicator DatumIndicator { get; set; }

public SdcISOAuxiliaryIndicatorDatumCell()
{
}


public virtual object Clone()
{
// DatumIndicator is cloned without a null check, so a cell with no indicator throws, and the
// indicator must implement ICloneable.
return new SdcISOAuxiliaryIndicatorDatumCell()
{
Id = this.Id,
DatumIndicator = (ISdcISOBaseDatumIndicator)((ICloneable)this.DatumIndicator).Clone()
};
}

/// <summary>
/// The instance view of the static tag, so code that holds only an instance can still read the
/// type.
/// </summary>
[JsonIgnore]
/// <summary>
/// JsonType for this object.
/// </summary>
public string SdcJsonType { get { return SdcStaticJsonType; } }
}
}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOAuxiliaryIndicatorDatumCell__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcISOAuxiliaryIndicatorDatumCell__Ref : ISdc__Ref
{
public const string Knuckle = "ISOAUXILIARYINDICATORDATUMCELL";

/// <summary>
/// Converts a SDC Reference, which is faithful to the protocol, to a 
/// SdcISOAuxiliaryIndicatorDatumCell__Ref.
/// </summary>
/// <returns>
/// A new SdcISOAuxiliaryIndicatorDatumCell__Ref
/// </returns>
/// <param name="source">
/// source A SDC QueryService Reference, not a Model Reference.
/// </param>
public static explicit operator SdcISOAuxiliaryIndicatorDatumCell__Ref(Sdc__Ref source)
{
return new SdcISOAuxiliaryIndicatorDatumCell__Ref(source.AsString);
}

/// <summary>
/// Converts a SdcISOAuxiliaryIndicatorDatumCell__Ref to a SDC Reference.  
/// </summary>
/// <returns>SdcISOAuxiliaryIndicatorDatumCell__Ref</returns>
/// <param name="source">source</param>
public static implicit operator Sdc__Ref(SdcISOAuxiliaryIndicatorDatumCell__Ref source)
{
return new Sdc__Ref(source.AsString);
}

/// <summary>
/// Creates a new SDC Reference for SdcISOAuxiliaryIndicatorDatumCell. This constructor allows
/// for creatiing a SDC Reference to SdcISOAuxiliaryIndicatorDatumCell using the 
/// SDC model reference form of a full reference.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="value">
/// value
/// </param>
public SdcISOAuxiliaryIndicatorDatumCell__Ref(string value)
{
if (value.Contains(":"))
{
AsString = value;
}
else
{
AsString = $"ISOAUXILIARYINDICATORDATUMCELL:{value}";
}
}

/// <summary>
/// Creates a new SDC Reference for ISOAuxiliaryIndicatorDatumCell. This constructor allows
/// for creatiing a SDC Reference to ISOAuxiliaryIndicatorDatumCell using just the Guid.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="source">
/// A Guid.
/// </param>
public SdcISOAuxiliaryIndicatorDatumCell__Ref(Guid source)
{
AsString = $"ISOAUXILIARYINDICATORDATUMCELL:{source.ToString()}";
}

/// <summary>
/// Default Constructor, used for serialization deserialization.
/// </summary>
public SdcISOAuxiliaryIndicatorDatumCell__Ref()
: this(Guid.NewGuid())
{
}

public string AsString { get; init; }

[JsonIgnore]
public Guid AsGuid {
get {
return Guid.Parse( GuidString);
}
}

public string GuidString {
get {
return AsString.Split(':').Last();
}
}

public override string ToString()
{
return AsString; 
}

/// <summary>
/// Tests for equality. Overrides the default implementation of the == operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator ==(SdcISOAuxiliaryIndicatorDatumCell__Ref lhs, SdcISOAuxiliaryIndicatorDatumCell__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

/// <summary>
/// Tests for not equal. Overrides the default implementation of the != operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are not the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator !=(SdcISOAuxiliaryIndicatorDatumCell__Ref lhs, SdcISOAuxiliaryIndicatorDatumCell__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="other">Another value</param>
public bool Equals(SdcISOAuxiliaryIndicatorDatumCell__Ref other)
{
return GuidString == other.GuidString;
}

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="obj">Another value</param>
public override bool Equals(object obj)
{
if (obj is SdcISOAuxiliaryIndicatorDatumCell__Ref)
{
SdcISOAuxiliaryIndicatorDatumCell__Ref other = (SdcISOAuxiliaryIndicatorDatumCell__Ref)obj;
return Equals(other);
}
return false;
}

/// <summary>
/// Returns a hash code for this SdcISOAuxiliaryIndicatorDatumCell__Ref.
/// </summary>
/// <returns>
/// A hash code for the current object.
/// </returns>
public override int GetHashCode()
{
return GuidString.GetHashCode();
}

/// <summary>
/// Empty
/// </summary>
public static SdcISOAuxiliaryIndicatorDatumCell__Ref Empty = new SdcISOAuxiliaryIndicatorDatumCell__Ref(Guid.Empty);

public static readonly Type TypeReferredTo = typeof(SdcISOAuxiliaryIndicatorDatumCell);
}

}

//================================================================
//== Concrete SdcISOBaseDatumIndicator__Ref definitions ==
//================================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOBaseDatumIndicator__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcISOBaseDatumIndicator__Ref : ISdc__Ref
{
public const string Knuckle = "ISOBASEDATUMINDICATOR";

/// <summary>
/// Converts a SDC Reference, which is faithful to the protocol, to a 
/// SdcISOBaseDatumIndicator__Ref.
/// </summary>
/// <returns>
/// A new SdcISOBaseDatumIndicator__Ref
/// </returns>
/// <param name="source">
/// source A SDC QueryService Reference, not a Model Reference.
/// </param>
public static explicit operator SdcISOBaseDatumIndicator__Ref(Sdc__Ref source)
{
return new SdcISOBaseDatumIndicator__Ref(source.AsString);
}

/// <summary>
/// Converts a SdcISOBaseDatumIndicator__Ref to a SDC Reference.  
/// </summary>
/// <returns>SdcISOBaseDatumIndicator__Ref</returns>
/// <param name="source">source</param>
public static implicit operator Sdc__Ref(SdcISOBaseDatumIndicator__Ref source)
{
return new Sdc__Ref(source.AsString);
}

/// <summary>
/// Creates a new SDC Reference for SdcISOBaseDatumIndicator. This constructor allows
/// for creatiing a SDC Reference to SdcISOBaseDatumIndicator using the 
/// SDC model reference form of a full reference.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="value">
/// value
/// </param>
public SdcISOBaseDatumIndicator__Ref(string value)
{
if (value.Contains(":"))
{
AsString = value;
}
else
{
AsString = $"ISOBASEDATUMINDICATOR:{value}";
}
}

/// <summary>
/// Creates a new SDC Reference for ISOBaseDatumIndicator. This constructor allows
/// for creatiing a SDC Reference to ISOBaseDatumIndicator using just the Guid.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="source">
/// A Guid.
/// </param>
public SdcISOBaseDatumIndicator__Ref(Guid source)
{
AsString = $"ISOBASEDATUMINDICATOR:{source.ToString()}";
}

/// <summary>
/// Default Constructor, used for serialization deserialization.
/// </summary>
public SdcISOBaseDatumIndicator__Ref()
: this(Guid.NewGuid())
{
}

public string AsString { get; init; }

[JsonIgnore]
public Guid AsGuid {
get {
return Guid.Parse( GuidString);
}
}

public string GuidString {
get {
return AsString.Split(':').Last();
}
}

public override string ToString()
{
return AsString; 
}

/// <summary>
/// Tests for equality. Overrides the default implementation of the == operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator ==(SdcISOBaseDatumIndicator__Ref lhs, SdcISOBaseDatumIndicator__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

/// <summary>
/// Tests for not equal. Overrides the default implementation of the != operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are not the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator !=(SdcISOBaseDatumIndicator__Ref lhs, SdcISOBaseDatumIndicator__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="other">Another value</param>
public bool Equals(SdcISOBaseDatumIndicator__Ref other)
{
return GuidString == other.GuidString;
}

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="obj">Another value</param>
public override bool Equals(object obj)
{
if (obj is SdcISOBaseDatumIndicator__Ref)
{
SdcISOBaseDatumIndicator__Ref other = (SdcISOBaseDatumIndicator__Ref)obj;
return Equals(other);
}
return false;
}

/// <summary>
/// Returns a hash code for this SdcISOBaseDatumIndicator__Ref.
/// </summary>
/// <returns>
/// A hash code for the current object.
/// </returns>
public override int GetHashCode()
{
return GuidString.GetHashCode();
}

/// <summary>
/// Empty
/// </summary>
public static SdcISOBaseDatumIndicator__Ref Empty = new SdcISOBaseDatumIndicator__Ref(Guid.Empty);

/// <summary>
/// Unlike the other references here, this one points at the interface, since a base datum indicator
/// has no concrete class of its own.
/// </summary>
public static readonly Type TypeReferredTo = typeof(ISdcISOBaseDatumIndicator);
}

}

//====================================================================
//== Concrete SdcISOCommonDatumIndicator class definition   ==
//====================================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[JsonObject]
public class SdcISOCommonDatumIndicator : ISdcISOCommonDatumIndicator, ICloneable
{
/// <summary>
/// JsonType for this object.
/// </summary>
[JsonIgnore]
public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOCommonDatumIndicator-1.0.0";

/// <summary>
/// BareTypeName for this object.
/// </summary>
[JsonIgnore]
public const string SdcBareTypeName = "ISOCommonDatumIndicator";

//--- PropertyName: DatumIndicators   Knuckle: DATUMINDICATORS
[JsonProperty("datumIndicators", NullValueHandling = NullValueHandling.Ignore)]
public List<ISdcISOBaseDatumIndicator> DatumIndicators { get; set; } = new List<ISdcISOBaseDatumIndicator>();

//--- PropertyName: MaterialModifier   Knuckle: MATERIALMODIFIER
[JsonProperty("materialModifier")]
[JsonRequired()]
public ISdcISODatumMaterialModifier MaterialModifier { get; set; } = new SdcISODatumMaterialModifier();

//--- PropertyName: ProjectedDistance   Knuckle: PROJECTEDDISTANCE
[JsonProperty("projectedDistance", NullValueHandling = NullValueHandling.Ignore)]
public Nullable<double> ProjectedDistance { get; set; }

//--- PropertyName: SectionModifier   Knuckle: SECTIONMODIFIER
[JsonProperty("sectionModifier", NullValueHandling = NullValueHandling.Ignore)]
public ISdcISOSectionModifier SectionModifier { get; set; }

//--- PropertyName: DatumSituationFeature   Knuckle: DATUMSITUATIONFEATURE
[JsonProperty("datumSituationFeature", NullValueHandling = NullValueHandling.Ignore)]
public ISdcISODatumSituationFeature DatumSituationFeature { get; set; }

//--- PropertyName: OrientationConstraint   Knuckle: ORIENTATIONCONSTRAINT
[JsonProperty("orientationConstraint", NullValueHandling = NullValueHandling.Ignore)]
public ISdcISOOrientationConstraint OrientationConstraint { get; set; }

//--- PropertyName: DistanceConstraint   Knuckle: DISTANCECONSTRAINT
[JsonProperty("distanceConstraint", NullValueHandling = NullValueHandling.Ignore)]
public ISdcISODistanceConstraint DistanceConstraint { get; set; }

//--- PropertyName: CfModifier   Knuckle: CFMODIFIER
[JsonProperty("cfModifier")]
[JsonRequired()]
public bool CfModifier { get; set; }

public SdcISOCommonDatumIndicator()
{
}


public virtual object Clone()
{
// The DatumIndicators list is copied, but its elements are shared with the original rather than
// cloned. MaterialModifier is cloned without a null check, so a null value throws here.
return new SdcISOCommonDatumIndicator()
{
DatumIndicators = this.DatumIndicators.ToList(),
MaterialModifier = (ISdcISODatumMaterialModifier)((ICloneable)this.MaterialModifier).Clone(),
ProjectedDistance = this.ProjectedDistance,
SectionModifier = this.SectionModifier != null ? (ISdcISOSectionModifier)((ICloneable)this.SectionModifier).Clone() : null,
DatumSituationFeature = this.DatumSituationFeature != null ? (ISdcISODatumSituationFeature)((ICloneable)this.DatumSituationFeature).Clone() : null,
OrientationConstraint = this.OrientationConstraint != null ? (ISdcISOOrientationConstraint)((ICloneable)this.OrientationConstraint).Clone() : null,
DistanceConstraint = this.DistanceConstraint != null ? (ISdcISODistanceConstraint)((ICloneable)this.DistanceConstraint).Clone() : null,
CfModifier = this.CfModifier
};
}

[JsonIgnore]
/// <summary>
/// JsonType for this object.
/// </summary>
public string SdcJsonType { get { return SdcStaticJsonType; } }
}
}

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOCommonDatumIndicator__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcISOCommonDatumIndicator__Ref : ISdc__Ref
{
public const string Knuckle = "ISOCOMMONDATUMINDICATOR";

/// <summary>
/// Converts a SDC Reference, which is faithful to the protocol, to a 
/// SdcISOCommonDatumIndicator__Ref.
/// </summary>
/// <returns>
/// A new SdcISOCommonDatumIndicator__Ref
/// </returns>
/// <param name="source">
/// source A SDC QueryService Reference, not a Model Reference.
/// </param>
public static explicit operator SdcISOCommonDatumIndicator__Ref(SdcISOBaseDatumIndicator__Ref source)
{
return new SdcISOCommonDatumIndicator__Ref(source.AsString);
}

/// <summary>
/// Converts a SdcISOCommonDatumIndicator__Ref to a SDC Reference.  
/// </summary>
/// <returns>SdcISOCommonDatumIndicator__Ref</returns>
/// <param name="source">source</param>
public static implicit operator SdcISOBaseDatumIndicator__Ref(SdcISOCommonDatumIndicator__Ref source)
{
return new SdcISOBaseDatumIndicator__Ref(source.AsString);
}
/// <summary>
/// Converts a SDC Reference, which is faithful to the protocol, to a 
/// SdcISOCommonDatumIndicator__Ref.
/// </summary>
/// <returns>
/// A new SdcISOCommonDatumIndicator__Ref
/// </returns>
/// <param name="source">
/// source A SDC QueryService Reference, not a Model Reference.
/// </param>
public static explicit operator SdcISOCommonDatumIndicator__Ref(Sdc__Ref source)
{
return new SdcISOCommonDatumIndicator__Ref(source.AsString);
}

/// <summary>
/// Converts a SdcISOCommonDatumIndicator__Ref to a SDC Reference.  
/// </summary>
/// <returns>SdcISOCommonDatumIndicator__Ref</returns>
/// <param name="source">source</param>
public static implicit operator Sdc__Ref(SdcISOCommonDatumIndicator__Ref source)
{
return new Sdc__Ref(source.AsString);
}

/// <summary>
/// Creates a new SDC Reference for SdcISOCommonDatumIndicator. This constructor allows
/// for creatiing a SDC Reference to SdcISOCommonDatumIndicator using the 
/// SDC model reference form of a full reference.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="value">
/// value
/// </param>
public SdcISOCommonDatumIndicator__Ref(string value)
{
if (value.Contains(":"))
{
AsString = value;
}
else
{
AsString = $"ISOCOMMONDATUMINDICATOR:{value}";
}
}

/// <summary>
/// Creates a new SDC Reference for ISOCommonDatumIndicator. This constructor allows
/// for creatiing a SDC Reference to ISOCommonDatumIndicator using just the Guid.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="source">
/// A Guid.
/// </param>
public SdcISOCommonDatumIndicator__Ref(Guid source)
{
AsString = $"ISOCOMMONDATUMINDICATOR:{source.ToString()}";
}

/// <summary>
/// Default Constructor, used for serialization deserialization.
/// </summary>
public SdcISOCommonDatumIndicator__Ref()
: this(Guid.NewGuid())
{
}

public string AsString { get; init; }

[JsonIgnore]
public Guid AsGuid {
get {
return Guid.Parse( GuidString);
}
}

public string GuidString {
get {
return AsString.Split(':').Last();
}
}

public override string ToString()
{
return AsString; 
}

/// <summary>
/// Tests for equality. Overrides the default implementation of the == operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator ==(SdcISOCommonDatumIndicator__Ref lhs, SdcISOCommonDatumIndicator__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

/// <summary>
/// Tests for not equal. Overrides the default implementation of the != operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are not the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator !=(SdcISOCommonDatumIndicator__Ref lhs, SdcISOCommonDatumIndicator__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="other">Another value</param>
public bool Equals(SdcISOCommonDatumIndicator__Ref other)
{
return GuidString == other.GuidString;
}

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="obj">Another value</param>
public override bool Equals(object obj)
{
if (obj is SdcISOCommonDatumIndicator__Ref)
{
SdcISOCommonDatumIndicator__Ref other = (SdcISOCommonDatumIndicator__Ref)obj;
return Equals(other);
}
return false;
}

/// <summary>
/// Returns a hash code for this SdcISOCommonDatumIndicator__Ref.
/// </summary>
/// <returns>
/// A hash code for the current object.
/// </returns>
public override int GetHashCode()
{
return GuidString.GetHashCode();
}

/// <summary>
/// Empty
/// </summary>
public static SdcISOCommonDatumIndicator__Ref Empty = new SdcISOCommonDatumIndicator__Ref(Guid.Empty);

public static readonly Type TypeReferredTo = typeof(SdcISOCommonDatumIndicator);
}

}

//====================================================================
//== Concrete SdcISODatum class definition   ==
//====================================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[JsonObject]
public class SdcISODatum : ISdcISODatum, ICloneable
{
/// <summary>
/// JsonType for this object.
/// </summary>
[JsonIgnore]
public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISODatum-1.0.0";

/// <summary>
/// BareTypeName for this object.
/// </summary>
[JsonIgnore]
public const string SdcBareTypeName = "ISODatum";

//--- PropertyName: Name   Knuckle: NAME
[JsonProperty("name")]
[JsonRequired()]
public string Name { get; set; } = "";

//--- PropertyName: Description   Knuckle: DESCRIPTION
[JsonProperty("description")]
[JsonRequired()]
public string Description { get; set; } = "";

//--- PropertyName: FeatureIds   Knuckle: FEATUREIDS
[JsonProperty("featureIds", NullValueHandling = NullValueHandling.Ignore)]
public List<ulong> FeatureIds { get; set; } = new List<ulong>();

//--- PropertyName: ProjectedDistance   Knuckle: PROJECTEDDISTANCE
[JsonProperty("projectedDistance", NullValueHandling = NullValueHandling.Ignore)]
public Nullable<double> ProjectedDistance { get; set; }

//--- PropertyName: Id   Knuckle: ID
[JsonProperty("id")]
[JsonRequired()]
public ulong Id { get; set; }

public SdcISODatum()
{
}


public virtual object Clone()
{
// FeatureIds is copied into a new list; ulong items are values, so the clone shares nothing with
// the original.
return new SdcISODatum()
{
ProjectedDistance = this.ProjectedDistance,
Id = this.Id,
Name = this.Name,
Description = this.Description,
FeatureIds = this.FeatureIds.ToList()
};
}

[JsonIgnore]
/// <summary>
/// JsonType for this object.
/// </summary>
public string SdcJsonType { get { return SdcStaticJsonType; } }
}
}

//====================================================================
//== Concrete SdcISODatumMaterialModifier class definition   ==
//====================================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[JsonObject]
public class SdcISODatumMaterialModifier : ISdcISODatumMaterialModifier, ICloneable
{
/// <summary>
/// JsonType for this object.
/// </summary>
[JsonIgnore]
public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISODatumMaterialModifier-1.0.0";

/// <summary>
/// BareTypeName for this object.
/// </summary>
[JsonIgnore]
public const string SdcBareTypeName = "ISODatumMaterialModifier";

//--- PropertyName: ISODatumMaterialModifier   Knuckle: ISODATUMMATERIALMODIFIER
[JsonProperty("iSODatumMaterialModifier")]
public SdcEnum_ISODatumMaterialModifier__SdcISODatumMaterialModifier ISODatumMaterialModifier { get; set; }

public SdcISODatumMaterialModifier()
{
}


public virtual object Clone()
{
return new SdcISODatumMaterialModifier()
{
ISODatumMaterialModifier = this.ISODatumMaterialModifier
};
}

[JsonIgnore]
/// <summary>
/// JsonType for this object.
/// </summary>
public string SdcJsonType { get { return SdcStaticJsonType; } }
}
}

//====================================================================
//== Concrete SdcISODatumReferenceCell class definition   ==
//====================================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[JsonObject]
public class SdcISODatumReferenceCell : ISdcISODatumReferenceCell, ICloneable
{
/// <summary>
/// JsonType for this object.
/// </summary>
[JsonIgnore]
public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISODatumReferenceCell-1.0.0";

/// <summary>
/// BareTypeName for this object.
/// </summary>
[JsonIgnore]
public const string SdcBareTypeName = "ISODatumReferenceCell";

//--- PropertyName: DatumIndicator   Knuckle: DATUMINDICATOR
[JsonProperty("datumIndicator")]
[JsonRequired()]
public ISdcISOBaseDatumIndicator DatumIndicator { get; set; }

public SdcISODatumReferenceCell()
{
}


public virtual object Clone()
{
// DatumIndicator must be set and must implement ICloneable, or cloning throws.
return new SdcISODatumReferenceCell()
{
DatumIndicator = (ISdcISOBaseDatumIndicator)((ICloneable)this.DatumIndicator).Clone()
};
}

[JsonIgnore]
/// <summary>
/// JsonType for this object.
/// </summary>
public string SdcJsonType { get { return SdcStaticJsonType; } }
}
}

//==========================================================
//== Reference SdcISODatumReferenceCell__Ref definitions  ==
//==========================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcISODatumReferenceCell__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcISODatumReferenceCell__Ref : ISdc__Ref
{
public const string Knuckle = "ISODATUMREFERENCECELL";

/// <summary>
/// Converts a SDC Reference, which is faithful to the protocol, to a 
/// SdcISODatumReferenceCell__Ref.
/// </summary>
/// <returns>
/// A new SdcISODatumReferenceCell__Ref
/// </returns>
/// <param name="source">
/// source A SDC QueryService Reference, not a Model Reference.
/// </param>
public static explicit operator SdcISODatumReferenceCell__Ref(Sdc__Ref source)
{
return new SdcISODatumReferenceCell__Ref(source.AsString);
}

/// <summary>
/// Converts a SdcISODatumReferenceCell__Ref to a SDC Reference.  
/// </summary>
/// <returns>SdcISODatumReferenceCell__Ref</returns>
/// <param name="source">source</param>
public static implicit operator Sdc__Ref(SdcISODatumReferenceCell__Ref source)
{
return new Sdc__Ref(source.AsString);
}

/// <summary>
/// Creates a new SDC Reference for SdcISODatumReferenceCell. This constructor allows
/// for creatiing a SDC Reference to SdcISODatumReferenceCell using the 
/// SDC model reference form of a full reference.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="value">
/// value
/// </param>
public SdcISODatumReferenceCell__Ref(string value)
{
if (value.Contains(":"))
{
AsString = value;
}
else
{
AsString = $"ISODATUMREFERENCECELL:{value}";
}
}

/// <summary>
/// Creates a new SDC Reference for ISODatumReferenceCell. This constructor allows
/// for creatiing a SDC Reference to ISODatumReferenceCell using just the Guid.
/// </summary>
/// <returns>
/// A Reference representing the input.
/// </returns>
/// <param name="source">
/// A Guid.
/// </param>
public SdcISODatumReferenceCell__Ref(Guid source)
{
AsString = $"ISODATUMREFERENCECELL:{source.ToString()}";
}

/// <summary>
/// Default Constructor, used for serialization deserialization.
/// </summary>
public SdcISODatumReferenceCell__Ref()
: this(Guid.NewGuid())
{
}

public string AsString { get; init; }

[JsonIgnore]
public Guid AsGuid {
get {
return Guid.Parse( GuidString);
}
}

public string GuidString {
get {
return AsString.Split(':').Last();
}
}

public override string ToString()
{
return AsString; 
}

/// <summary>
/// Tests for equality. Overrides the default implementation of the == operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator ==(SdcISODatumReferenceCell__Ref lhs, SdcISODatumReferenceCell__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

/// <summary>
/// Tests for not equal. Overrides the default implementation of the != operator.
/// For SDC reference types this is the same as calling value equals and is 
/// minimially expensive. Generated code uses value equality to perform change
/// detection.
/// </summary>
/// <returns>
/// True if rhs and lhs are not the same, false otherwise.
/// </returns>
/// <param name="lhs">An lhs</param>
/// <param name="rhs">An rhs</param>
public static bool operator !=(SdcISODatumReferenceCell__Ref lhs, SdcISODatumReferenceCell__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="other">Another value</param>
public bool Equals(SdcISODatumReferenceCell__Ref other)
{
return GuidString == other.GuidString;
}

/// <summary>
/// Test for equality.
/// </summary>
/// <returns>
/// True if rhs this and lhs are the same, false otherwise.
/// </returns>
/// <param name="obj">Another value</param>
public override bool Equals(object obj)
{
if (obj is SdcISODatumReferenceCell__Ref)
{
SdcISODatumReferenceCell__Ref other = (SdcISODatumReferenceCell__Ref)obj;
return Equals(other);
}
return false;
}

/// <summary>
/// Returns a hash code for this SdcISODatumReferenceCell__Ref.
/// </summary>
/// <returns>
/// A hash code for the current object.
/// </returns>
public override int GetHashCode()
{
return GuidString.GetHashCode();
}

/// <summary>
/// Empty
/// </summary>
public static SdcISODatumReferenceCell__Ref Empty = new SdcISODatumReferenceCell__Ref(Guid.Empty);

public static readonly Type TypeReferredTo = typeof(SdcISODatumReferenceCell);
}

}

//====================================================================
//== Concrete SdcISODatumSituationFeature class definition   ==
//====================================================================

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
[JsonObject]
public class SdcISODatumSituationFeature : ISdcISODatumSituationFeature, ICloneable
{
/// <summary>
/// JsonType for this object.
/// </summary>
[JsonIgnore]
public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISODatumSituationFeature-1.0.0";

/// <summary>
/// BareTypeName for this object.
/// </summary>
[JsonIgnore]
public const string SdcBareTypeName = "ISODatumSituationFeature";

//--- PropertyName: ISODatumSituationFeature   Knuckle: ISODATUMSITUATIONFEATURE
[JsonProperty("iSODatumSituationFeature")]
public SdcEnum_ISODatumSituationFeature__SdcISODatumSituationFeature ISODatumSituationFeature { get; set; }

public SdcISODatumSituationFeature()
{
}


public virtual object Clone()
{
return new SdcISODatumSituationFeature()
{
ISODatumSituationFeature = this.ISODatumSituationFeature
};
}

[JsonIgnore]
/// <summary>
/// JsonType for this object.
/// </summary>
public string SdcJsonType { get { return SdcStaticJsonType; } }
}
}

using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.common.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.kinematiclibrary.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.kinematiccontrolproviderservice.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.jointcontrolservice.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.trajectoryplanner.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologyconstants.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologycomposition.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologyexecution.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.mincontroller.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
/// <summary>
///  A request for input for the tip-positioning algorithm.
/// </summary>
[JsonObject]
public class SdcRequestVector : ISdcRequestVector
{

    /// <summary>
    /// The type tag for JSON; SdcJsonType returns it.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "amexecute.runtime:RequestVector-1.0.0";

    /// <summary>
    /// The bare name, matching the middle part of the JSON type tag.
    /// </summary>
    [JsonIgnore]
    public const string SdcBareTypeName = "RequestVector";

    /// <summary>
    /// The key by which a suggestion for this vector can
    /// be retrieved.
    /// </summary>
    [JsonProperty("vectorGuid")]
    [JsonRequired]
    public string VectorGuid { get; set; } = "";

    /// <summary>
    /// The normalized vector for the end effector.
    /// </summary>
    [JsonProperty("idealVector")]
    [JsonRequired]
    public ISdcVector3 IdealVector { get; set; } = new SdcVector3();

    /// <summary>
    /// No-arg constructor.  Initialize to default values.
    /// </summary>
    public SdcRequestVector()
    {
    }

    /// <summary>
    /// Clone this value.  Doesn't duplicate files.
    /// </summary>
    public virtual object Clone()
    {
        // IdealVector is cloned through its own Clone, so the copy does not share the vector
        // object. The numeric, bool and string fields copy by value.
        return new SdcRequestVector
        {
            VectorGuid = VectorGuid,
            IdealVector = (ISdcVector3)IdealVector.Clone(),
            MinimumShankDeviationDegrees = MinimumShankDeviationDegrees,
            MaximumShankDeviationDegrees = MaximumShankDeviationDegrees,
            FilterByEndEffectorVector = FilterByEndEffectorVector,
            FilterByShankVector = FilterByShankVector
        };
    }

    /// <summary>
    /// The minimum angle between the ideal and actual
    /// shank vectors in degrees.
    /// </summary>
    [JsonProperty("minimumShankDeviationDegrees")]
    [JsonRequired]
    public double MinimumShankDeviationDegrees { get; set; }

    /// <summary>
    /// The maximum angle between the ideal and actual
    /// shank vectors in degrees.
    /// </summary>
    [JsonProperty("maximumShankDeviationDegrees")]
    [JsonRequired]
    public double MaximumShankDeviationDegrees { get; set; }

    /// <summary>
    /// To strictly adhere to the requested end effector vector,
    /// set to true.  To ignore the end effector vector setting,
    /// false.  For example, if we're asking the algorithm
    /// to evaluate the depth of a hole and we don't care about
    /// the angle between the end effector and the surface,
    /// setting the value to false will result in fewer
    /// rejected suggestions.
    /// </summary>
    [JsonProperty("filterByEndEffectorVector")]
    [JsonRequired]
    public bool FilterByEndEffectorVector { get; set; }

    /// <summary>
    /// To strictly adhere to the requested shank vector,
    /// set to true.  To ignore the shank vector setting,
    /// false.
    /// </summary>
    [JsonProperty("filterByShankVector")]
    [JsonRequired]
    public bool FilterByShankVector { get; set; }

    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }
}

/// <summary>
/// In JSON this struct is a "REQUESTVECTOR:&lt;guid&gt;" string.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcRequestVector__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcRequestVector__Ref : ISdc__Ref
{
    /// <summary>
    /// The prefix before the colon, repeated as a literal in the constructors.
    /// </summary>
    public const string Knuckle = "REQUESTVECTOR";
    /// <summary>
    /// Wraps any untyped reference without checking its prefix.
    /// </summary>
    public static explicit operator SdcRequestVector__Ref(Sdc__Ref source)
    {
        return new SdcRequestVector__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcRequestVector__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }
    /// <summary>
    /// A value with ':' is kept as-is; a bare value becomes "REQUESTVECTOR:" followed by the value,
    /// and is not validated as a GUID.
    /// </summary>
    public SdcRequestVector__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "REQUESTVECTOR" + ":" + value;
        }
    }
    /// <summary>
    /// Uses the hyphenated lowercase GUID text after the prefix.
    /// </summary>
    public SdcRequestVector__Ref(System.Guid source)
    {
        AsString = "REQUESTVECTOR" + ":" + source.ToString();
    }
    /// <summary>
    /// A fresh random GUID each time; default(...) leaves AsString null instead.
    /// </summary>
    public SdcRequestVector__Ref() : this(System.Guid.NewGuid()) { }
    public string AsString { get; init; }
    [JsonIgnore]
    public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
    /// <summary>
    /// The substring after the last ':', or the whole string when there is no colon.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }
    public override string ToString()
    {
        return AsString;
    }
    /// <summary>
    /// Matches on the GUID part alone, so the prefix does not affect equality.
    /// </summary>
    public static bool operator ==(SdcRequestVector__Ref lhs, SdcRequestVector__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator !=(SdcRequestVector__Ref lhs, SdcRequestVector__Ref rhs) { return !(lhs == rhs); }
    public bool Equals(SdcRequestVector__Ref other) { return GuidString == other.GuidString; }
    public override bool Equals(object? obj)
    {
        if (obj is SdcRequestVector__Ref)
        {
            SdcRequestVector__Ref am = (SdcRequestVector__Ref)obj;
            return Equals(am);
        }
        else { return false; }
    }
    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    /// <summary>
    /// The all-zero GUID reference.
    /// </summary>
    public static SdcRequestVector__Ref Empty = new(System.Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcRequestVector);
}
}

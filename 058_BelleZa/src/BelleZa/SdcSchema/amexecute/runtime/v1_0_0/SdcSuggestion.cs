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
///  A suggested pose for the one passed in with this GUID.
/// </summary>
[JsonObject]
public class SdcSuggestion : ISdcSuggestion
{

    /// <summary>
    /// The JSON type tag; SdcJsonType returns it.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "amexecute.runtime:Suggestion-1.0.0";

    /// <summary>
    /// The bare type name, matching the middle part of the tag.
    /// </summary>
    [JsonIgnore]
    public const string SdcBareTypeName = "Suggestion";

    /// <summary>
    /// The key by which a suggestion for this vector can
    /// be retrieved.
    /// </summary>
    [JsonProperty("vectorGuid")]
    [JsonRequired]
    public string VectorGuid { get; set; } = "";

    /// <summary>
    /// If positive, the pose will be the higher of two
    /// shank tips.  If negative, the pose will use the
    /// lower of the two shank tips.
    /// </summary>
    [JsonProperty("weight")]
    [JsonRequired]
    public double Weight { get; set; }

    /// <summary>
    /// The suggested pose
    /// </summary>
    [JsonProperty("pose")]
    [JsonRequired]
    public SdcPose Pose { get; set; } = new SdcPose();

    /// <summary>
    /// No-arg constructor.  Initialize to default values.
    /// </summary>
    public SdcSuggestion()
    {
    }

    /// <summary>
    /// Clone this value.  Doesn't duplicate files.
    /// </summary>
    public virtual object Clone()
    {
        // Pose is assigned rather than cloned, so whether the copy shares it depends on SdcPose.
        // VectorGuid and Weight copy by value.
        return new SdcSuggestion
        {
            VectorGuid = VectorGuid,
            Weight = Weight,
            Pose = Pose
        };
    }

    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }
}

/// <summary>
/// In JSON this struct is a "SUGGESTION:&lt;guid&gt;" string.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSuggestion__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSuggestion__Ref : ISdc__Ref
{
    /// <summary>
    /// The prefix before the colon, repeated as a literal below.
    /// </summary>
    public const string Knuckle = "SUGGESTION";
    /// <summary>
    /// No prefix check, so a reference of any type converts.
    /// </summary>
    public static explicit operator SdcSuggestion__Ref(Sdc__Ref source)
    {
        return new SdcSuggestion__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcSuggestion__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }
    /// <summary>
    /// Strings containing ':' are kept whole. Otherwise the prefix is added, so "g" becomes
    /// "SUGGESTION:g".
    /// </summary>
    public SdcSuggestion__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "SUGGESTION" + ":" + value;
        }
    }
    /// <summary>
    /// The prefix, a colon, then the hyphenated lowercase GUID.
    /// </summary>
    public SdcSuggestion__Ref(System.Guid source)
    {
        AsString = "SUGGESTION" + ":" + source.ToString();
    }
    /// <summary>
    /// A random GUID on each call; default(...) leaves AsString null.
    /// </summary>
    public SdcSuggestion__Ref() : this(System.Guid.NewGuid()) { }
    public string AsString { get; init; }
    [JsonIgnore]
    public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
    /// <summary>
    /// Returns the text after the last ':'.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }
    public override string ToString()
    {
        return AsString;
    }
    /// <summary>
    /// Compares the GUID part only.
    /// </summary>
    public static bool operator ==(SdcSuggestion__Ref lhs, SdcSuggestion__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator !=(SdcSuggestion__Ref lhs, SdcSuggestion__Ref rhs) { return !(lhs == rhs); }
    public bool Equals(SdcSuggestion__Ref other) { return GuidString == other.GuidString; }
    public override bool Equals(object? obj)
    {
        if (obj is SdcSuggestion__Ref)
        {
            SdcSuggestion__Ref am = (SdcSuggestion__Ref)obj;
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
    public static SdcSuggestion__Ref Empty = new(System.Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcSuggestion);
}
}

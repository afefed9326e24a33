/*
 * Wraps the list of suggestions returned for a pose request, and pairs it with a reference struct.
 * The list is serialized as "suggestions" and left out when null. Clone copies the list into a new
 * one that holds the same suggestion objects. The reference struct keeps
 * "SUGGESTPOSERESPONSE:<text>", converts to and from Sdc__Ref, and compares and hashes on the part
 * after the last colon.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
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
///  A combined response describing how well each pose candidate
///  meets the demands of all of the shank tips as well as
///  morphology estimations about the fastener.
/// </summary>
[JsonObject]
public class SdcSuggestPoseResponse : ISdcSuggestPoseResponse
{

    /// <summary>
    /// The tag returned by SdcJsonType for every response.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "amexecute.runtime:SuggestPoseResponse-1.0.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "SuggestPoseResponse";

    /// <summary>
    /// The set of suggestions requested along with the corresponding
    /// GUIDs in the input.
    /// </summary>
    [JsonProperty("suggestions", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcSuggestion> Suggestions { get; set; } = new List<ISdcSuggestion>();

    /// <summary>
    /// No-arg constructor.  Initialize to default values.
    /// </summary>
    public SdcSuggestPoseResponse()
    {
    }

    /// <summary>
    /// Clone this value.  Doesn't duplicate files.
    /// </summary>
    public virtual object Clone()
    {
        // A shallow copy: the clone gets its own list, but the ISdcSuggestion elements are shared,
        // so editing one suggestion shows in both. A null Suggestions list makes this throw.
        return new SdcSuggestPoseResponse
        {
            Suggestions = Suggestions.ToList()
        };
    }

    /// <summary>
    /// The tag is computed from the constant and is kept out of the serialized fields.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }
}

/// <summary>
/// The two attributes delegate string and JSON conversion to the shared reference converters.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSuggestPoseResponse__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSuggestPoseResponse__Ref : ISdc__Ref
{
    /// <summary>
    /// This prefix is repeated as a literal in both constructors below.
    /// </summary>
    public const string Knuckle = "SUGGESTPOSERESPONSE";
    /// <summary>
    /// Goes through the string constructor, so text that already has a colon is kept whole,
    /// whatever its prefix.
    /// </summary>
    public static explicit operator SdcSuggestPoseResponse__Ref(Sdc__Ref source)
    {
        return new SdcSuggestPoseResponse__Ref(source.AsString);
    }
    /// <summary>
    /// Passes AsString unchanged, so a round trip through Sdc__Ref keeps the full text.
    /// </summary>
    public static implicit operator Sdc__Ref(SdcSuggestPoseResponse__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }
    /// <summary>
    /// For example, "1234" becomes "SUGGESTPOSERESPONSE:1234", while "OTHER:1234" is kept as given.
    /// A null value throws on Contains.
    /// </summary>
    public SdcSuggestPoseResponse__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "SUGGESTPOSERESPONSE" + ":" + value;
        }
    }
    public SdcSuggestPoseResponse__Ref(System.Guid source)
    {
        AsString = "SUGGESTPOSERESPONSE" + ":" + source.ToString();
    }
    /// <summary>
    /// A fresh random GUID each time. `default(SdcSuggestPoseResponse__Ref)` does not run this and
    /// leaves AsString null.
    /// </summary>
    public SdcSuggestPoseResponse__Ref() : this(System.Guid.NewGuid()) { }
    public string AsString { get; init; }
    /// <summary>
    /// Throws FormatException if the last segment does not parse as a GUID.
    /// </summary>
    [JsonIgnore]
    public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
    /// <summary>
    /// "A:B:c" gives "c", because only the final piece after splitting on colons is kept.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }
    public override string ToString()
    {
        return AsString;
    }
    /// <summary>
    /// The prefix plays no part, so "SUGGESTPOSERESPONSE:x" equals "OTHER:x".
    /// </summary>
    public static bool operator ==(SdcSuggestPoseResponse__Ref lhs, SdcSuggestPoseResponse__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator !=(SdcSuggestPoseResponse__Ref lhs, SdcSuggestPoseResponse__Ref rhs) { return !(lhs == rhs); }
    public bool Equals(SdcSuggestPoseResponse__Ref other) { return GuidString == other.GuidString; }
    /// <summary>
    /// Objects of any other type, including Sdc__Ref with the same text, compare unequal.
    /// </summary>
    public override bool Equals(object? obj)
    {
        if (obj is SdcSuggestPoseResponse__Ref)
        {
            SdcSuggestPoseResponse__Ref am = (SdcSuggestPoseResponse__Ref)obj;
            return Equals(am);
        }
        else { return false; }
    }
    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    /// <summary>
    /// The shared value that represents an unset response id.
    /// </summary>
    public static SdcSuggestPoseResponse__Ref Empty = new(System.Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcSuggestPoseResponse);
}
}

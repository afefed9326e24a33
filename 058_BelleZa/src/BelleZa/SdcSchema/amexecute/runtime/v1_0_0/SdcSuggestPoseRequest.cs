/*
 * Carries a request for pose suggestions: the requested vectors, the tool assemblies that go with
 * them, and a range of suggestion indexes, plus a reference struct for the request.
 * Newtonsoft.Json maps each property to a fixed name. The two lists are left out of the output
 * when null, and JsonRequired makes a missing index an error on deserialization. Clone gives the
 * copy new list objects that hold the same elements. The reference struct stores
 * "SUGGESTPOSEREQUEST:<text>" and compares and hashes by the text after the last colon.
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
///  A request for an execution configuration suggestion.
/// </summary>
[JsonObject]
public class SdcSuggestPoseRequest : ISdcSuggestPoseRequest
{

    /// <summary>
    /// SdcJsonType returns this constant, so every request reports the same type tag.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "amexecute.runtime:SuggestPoseRequest-1.0.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "SuggestPoseRequest";

    /// <summary>
    /// The requested vectors for the end effectors.
    /// </summary>
    [JsonProperty("vectors", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcRequestVector> Vectors { get; set; } = new List<ISdcRequestVector>();

    /// <summary>
    /// The tool assemblies assigned to the end effectors.
    /// No nulls or duplicates are allowed.
    /// </summary>
    [JsonProperty("toolAssemblies", NullValueHandling = NullValueHandling.Ignore)]
    public List<SdcToolAssembly__Ref> ToolAssemblies { get; set; } = new List<SdcToolAssembly__Ref>();

    /// <summary>
    /// No-arg constructor.  Initialize to default values.
    /// </summary>
    public SdcSuggestPoseRequest()
    {
    }

    /// <summary>
    /// Clone this value.  Doesn't duplicate files.
    /// </summary>
    public virtual object Clone()
    {
        // ToList builds new lists, so adding to or removing from the clone's lists leaves the
        // original's lists alone. Each ISdcRequestVector element is still the same object in both,
        // unlike a deep copy. This throws if either list was set to null.
        return new SdcSuggestPoseRequest
        {
            Vectors = Vectors.ToList(),
            ToolAssemblies = ToolAssemblies.ToList(),
            FirstReturnedIndex = FirstReturnedIndex,
            LastReturnedIndex = LastReturnedIndex
        };
    }

    /// <summary>
    /// The index of the first suggestion the driver wants.
    /// Zero would be the best one.  Everything after
    /// the fifth one is mostly worthless.
    /// </summary>
    [JsonProperty("firstReturnedIndex")]
    [JsonRequired]
    public uint FirstReturnedIndex { get; set; }

    /// <summary>
    /// The number of suggestions spanned.
    /// </summary>
    [JsonProperty("lastReturnedIndex")]
    [JsonRequired]
    public uint LastReturnedIndex { get; set; }

    /// <summary>
    /// Read-only and ignored by JSON, so the type tag is never written as a field of the request.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }
}

/// <summary>
/// String and JSON conversion of this struct goes through the shared reference converters named
/// here.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSuggestPoseRequest__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSuggestPoseRequest__Ref : ISdc__Ref
{
    /// <summary>
    /// The constructors spell this prefix out again as a literal, so any change here must be made
    /// there too.
    /// </summary>
    public const string Knuckle = "SUGGESTPOSEREQUEST";
    /// <summary>
    /// The text is passed through the string constructor, so a source that already has a colon
    /// keeps its own prefix.
    /// </summary>
    public static explicit operator SdcSuggestPoseRequest__Ref(Sdc__Ref source)
    {
        return new SdcSuggestPoseRequest__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcSuggestPoseRequest__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }
    /// <summary>
    /// Only the presence of a colon is checked. "abc" becomes "SUGGESTPOSEREQUEST:abc", and "X:abc"
    /// is stored unchanged.
    /// </summary>
    public SdcSuggestPoseRequest__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "SUGGESTPOSEREQUEST" + ":" + value;
        }
    }
    public SdcSuggestPoseRequest__Ref(System.Guid source)
    {
        AsString = "SUGGESTPOSEREQUEST" + ":" + source.ToString();
    }
    /// <summary>
    /// Creates a random GUID. `default` bypasses this constructor and leaves AsString null, and
    /// then GuidString throws.
    /// </summary>
    public SdcSuggestPoseRequest__Ref() : this(System.Guid.NewGuid()) { }
    public string AsString { get; init; }
    /// <summary>
    /// Throws FormatException when the last segment is not a GUID.
    /// </summary>
    [JsonIgnore]
    public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
    /// <summary>
    /// For "SUGGESTPOSEREQUEST:1234", this yields "1234". With several colons, only the final piece
    /// counts.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }
    public override string ToString()
    {
        return AsString;
    }
    /// <summary>
    /// Two references with different prefixes but the same last segment are equal.
    /// </summary>
    public static bool operator ==(SdcSuggestPoseRequest__Ref lhs, SdcSuggestPoseRequest__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator !=(SdcSuggestPoseRequest__Ref lhs, SdcSuggestPoseRequest__Ref rhs) { return !(lhs == rhs); }
    public bool Equals(SdcSuggestPoseRequest__Ref other) { return GuidString == other.GuidString; }
    /// <summary>
    /// Any object that is not this struct type gives false, even when its text matches.
    /// </summary>
    public override bool Equals(object? obj)
    {
        if (obj is SdcSuggestPoseRequest__Ref)
        {
            SdcSuggestPoseRequest__Ref am = (SdcSuggestPoseRequest__Ref)obj;
            return Equals(am);
        }
        else { return false; }
    }
    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    /// <summary>
    /// Shared unset value. Every reference built from the same GUID compares equal to it.
    /// </summary>
    public static SdcSuggestPoseRequest__Ref Empty = new(System.Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcSuggestPoseRequest);
}
}

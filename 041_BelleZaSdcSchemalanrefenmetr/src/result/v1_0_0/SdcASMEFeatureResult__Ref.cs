/*
 * A value-type reference to an SdcASMEFeatureResult, stored as text of the form
 * "ASMEFEATURERESULT:id". Text without a colon gets the prefix and text with one is taken as is; a
 * GUID, or a newly generated GUID by default, can supply the id instead. Identity is the part
 * after the last colon, and ==, Equals and GetHashCode all use GuidString.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEFeatureResult__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEFeatureResult__Ref : ISdc__Ref
{
    public const string Knuckle = "ASMEFEATURERESULT";
    public static explicit operator SdcASMEFeatureResult__Ref(Sdc__Ref source)
    {
        return new SdcASMEFeatureResult__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcASMEFeatureResult__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }

    public SdcASMEFeatureResult__Ref(string value)
    {
        // A single colon anywhere is enough to skip prefixing, so "x:5" is stored unchanged.
        if (value.Contains(":"))
        {
            this.AsString = value;
        }
        else
        {
            this.AsString = "ASMEFEATURERESULT:" + value;
        }
    }

    public SdcASMEFeatureResult__Ref(Guid source)
    {
        this.AsString = "ASMEFEATURERESULT:" + source.ToString();
    }

    /// <summary>
    /// Each call with no arguments generates its own random GUID, so two such refs don't compare
    /// equal.
    /// </summary>
    public SdcASMEFeatureResult__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }
    public string GuidString
    {
        // With several colons only the last segment counts, so "A:B:c" gives "c"; text with no
        // colon comes back whole.
        get => AsString.Split(':', StringSplitOptions.None).Last();
    }

    public override string ToString() => AsString;
    /// <summary>
    /// Prefixes are ignored, so a ref holding "OTHER:5" equals one holding "ASMEFEATURERESULT:5".
    /// </summary>
    public static bool operator ==(SdcASMEFeatureResult__Ref lhs, SdcASMEFeatureResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcASMEFeatureResult__Ref lhs, SdcASMEFeatureResult__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcASMEFeatureResult__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcASMEFeatureResult__Ref as_SdcASMEFeatureResult__Ref)
        {
            return Equals(as_SdcASMEFeatureResult__Ref);
        }

        return false;
    }

    public override int GetHashCode()
    {
        return GuidString.GetHashCode();
    }

    public static SdcASMEFeatureResult__Ref Empty = new SdcASMEFeatureResult__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcASMEFeatureResult);
}

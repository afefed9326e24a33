/*
 * Names a function-offset object by text shaped as prefix, colon, identifier. The string
 * constructor adds the prefix only when no colon is present, and the Guid constructors always add
 * it. Every comparison reads just the part after the last colon, so references converted to or
 * from the general function reference stay equal to each other.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFunctionOffset__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFunctionOffset__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "FUNCTIONOFFSET";
    public static readonly Type TypeReferredTo = typeof(SdcFunctionOffset);

    public static explicit operator SdcFunctionOffset__Ref(SdcFunction__Ref source)
        => new(source.AsString);

    public static implicit operator SdcFunction__Ref(SdcFunctionOffset__Ref source)
        => new(source.AsString);

    public static explicit operator SdcFunctionOffset__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        => new(source.AsString);

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFunctionOffset__Ref source)
        => new(source.AsString);

    public SdcFunctionOffset__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "FUNCTIONOFFSET" + ":" + value;
        }
    }
    /// <summary>
    /// Guid.ToString uses the hyphenated form, which has no colon, so the identifier part is
    /// exactly the Guid text and AsGuid can parse it back.
    /// </summary>
    public SdcFunctionOffset__Ref(Guid source)
    {
        AsString = "FUNCTIONOFFSET" + ":" + source;
    }

    /// <summary>
    /// Each call draws a new Guid; `default` values skip this constructor and leave AsString null.
    /// </summary>
    public SdcFunctionOffset__Ref()
        : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }

    /// <summary>
    /// Splits on every colon and keeps the last piece: "A:B:abc" gives "abc", and text with no
    /// colon gives itself.
    /// </summary>
    public string GuidString { get => AsString.Split(":").Last(); }

    public override string ToString()
    {
        return AsString;
    }

    /// <summary>
    /// Compares identifiers only, so "FUNCTIONOFFSET:abc" equals "FUNCTION:abc" held in this type.
    /// </summary>
    public static Boolean operator ==(SdcFunctionOffset__Ref lhs, SdcFunctionOffset__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static Boolean operator !=(SdcFunctionOffset__Ref lhs, SdcFunctionOffset__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public Boolean Equals(SdcFunctionOffset__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override Boolean Equals(Object obj)
    {
        if (obj is SdcFunctionOffset__Ref)
        {
            SdcFunctionOffset__Ref comparator = (SdcFunctionOffset__Ref) obj;
            return Equals(comparator);
        }

        return false;
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode()
    {
        return this.GuidString.GetHashCode();
    }
    public static SdcFunctionOffset__Ref Empty = new SdcFunctionOffset__Ref(Guid.Empty);
}

/*
 * A typed reference to a feature control frame, held as "ASMEFEATURECONTROLFRAME:guid". It
 * converts implicitly to three wider reference types: base tolerance, base characteristic and
 * generic Sdc__Ref. It converts explicitly back from each of them. Every conversion hands over
 * AsString unchanged, so the prefix follows the text. Equality, inequality and hashing look only
 * at the text after the last colon.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEFeatureControlFrame__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEFeatureControlFrame__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
        public const string Knuckle = "ASMEFEATURECONTROLFRAME";

    public static SdcASMEFeatureControlFrame__Ref Empty = new SdcASMEFeatureControlFrame__Ref(System.Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcASMEFeatureControlFrame);
    /// <summary>
    /// The source prefix is not checked. A tolerance reference that points at another tolerance
    /// kind becomes this type while still carrying its own prefix.
    /// </summary>
    public static explicit operator SdcASMEFeatureControlFrame__Ref(SdcBaseTolerance__Ref source)
    {
        return new SdcASMEFeatureControlFrame__Ref(source.AsString);
    }

    /// <summary>
    /// Widening copies the text as it is. The base reference therefore still holds the
    /// ASMEFEATURECONTROLFRAME prefix.
    /// </summary>
    public static implicit operator SdcBaseTolerance__Ref(SdcASMEFeatureControlFrame__Ref source)
    {
        return new SdcBaseTolerance__Ref(source.AsString);
    }

    /// <summary>
    /// A characteristic reference narrows the same way. Since its text holds a colon, the string
    /// constructor keeps it unchanged.
    /// </summary>
    public static explicit operator SdcASMEFeatureControlFrame__Ref(SdcBaseCharacteristic__Ref source)
    {
        return new SdcASMEFeatureControlFrame__Ref(source.AsString);
    }

    public static implicit operator SdcBaseCharacteristic__Ref(SdcASMEFeatureControlFrame__Ref source)
    {
        return new SdcBaseCharacteristic__Ref(source.AsString);
    }

    public static explicit operator SdcASMEFeatureControlFrame__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
    {
        return new SdcASMEFeatureControlFrame__Ref(source.AsString);
    }

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcASMEFeatureControlFrame__Ref source)
    {
        return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    }

    /// <summary>
    /// "1234" becomes "ASMEFEATURECONTROLFRAME:1234". "OTHER:1234" keeps its prefix because it
    /// already contains a colon.
    /// </summary>
    public SdcASMEFeatureControlFrame__Ref (string value)
    {
        if (value.Contains(":")) { AsString = value; return; }
        AsString = "ASMEFEATURECONTROLFRAME:" + value;
    }

    public SdcASMEFeatureControlFrame__Ref(System.Guid source) {
        AsString = "ASMEFEATURECONTROLFRAME:" + source.ToString();
    }

    /// <summary>
    /// A new random GUID is created for every new() call. default(...) leaves AsString unset
    /// instead.
    /// </summary>
    public SdcASMEFeatureControlFrame__Ref () : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid
    {
        get
        {
            // The tail is parsed on each access, and Guid.Parse throws FormatException for text
            // such as "1234".
            return Guid.Parse(GuidString);
        }
    }
    
        public string GuidString
    {
        get { 
            // "ASMEFEATURECONTROLFRAME:1234" gives "1234", the text after the last colon.
            return AsString.Split(':').Last();
        }
    }

    public override String ToString()
    {
        return AsString;
    }

    /// <summary>
    /// Two refs are equal when their tails match, whatever their prefixes are.
    /// </summary>
    public static bool operator ==(SdcASMEFeatureControlFrame__Ref lhs, SdcASMEFeatureControlFrame__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcASMEFeatureControlFrame__Ref lhs, SdcASMEFeatureControlFrame__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcASMEFeatureControlFrame__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
 // Returns false for null and for any type other than this struct.
 if (obj is SdcASMEFeatureControlFrame__Ref) return Equals((SdcASMEFeatureControlFrame__Ref)obj);
        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

}

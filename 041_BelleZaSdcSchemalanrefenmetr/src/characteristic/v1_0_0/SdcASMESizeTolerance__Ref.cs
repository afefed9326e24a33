/*
 * Gives a size tolerance a typed text reference of the form "ASMESIZETOLERANCE:guid". Implicit
 * operators widen it to the base-tolerance, base-characteristic and generic Sdc__Ref references,
 * and explicit operators narrow from each of them. All of them rebuild from AsString, so the text
 * never changes along the way. The string constructor adds the prefix only to colon-free input.
 * Equality and hashing depend only on the segment after the last colon.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMESizeTolerance__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMESizeTolerance__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
        public const string Knuckle = "ASMESIZETOLERANCE";

    public static SdcASMESizeTolerance__Ref Empty = new SdcASMESizeTolerance__Ref(System.Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcASMESizeTolerance);
    /// <summary>
    /// Narrowing does not check that the source actually refers to a size tolerance. The source's
    /// prefix carries over unchanged.
    /// </summary>
    public static explicit operator SdcASMESizeTolerance__Ref(SdcBaseTolerance__Ref source)
    {
        return new SdcASMESizeTolerance__Ref(source.AsString);
    }

    /// <summary>
    /// Widening copies the text verbatim, so casting back later gives an equal reference.
    /// </summary>
    public static implicit operator SdcBaseTolerance__Ref(SdcASMESizeTolerance__Ref source)
    {
        return new SdcBaseTolerance__Ref(source.AsString);
    }

    /// <summary>
    /// The text from a characteristic reference holds a colon, so it is stored exactly as it is.
    /// </summary>
    public static explicit operator SdcASMESizeTolerance__Ref(SdcBaseCharacteristic__Ref source)
    {
        return new SdcASMESizeTolerance__Ref(source.AsString);
    }

    public static implicit operator SdcBaseCharacteristic__Ref(SdcASMESizeTolerance__Ref source)
    {
        return new SdcBaseCharacteristic__Ref(source.AsString);
    }

    public static explicit operator SdcASMESizeTolerance__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
    {
        return new SdcASMESizeTolerance__Ref(source.AsString);
    }

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcASMESizeTolerance__Ref source)
    {
        return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    }

    /// <summary>
    /// "1234" is stored as "ASMESIZETOLERANCE:1234". Any value that already has a colon is kept as
    /// given.
    /// </summary>
    public SdcASMESizeTolerance__Ref (string value)
    {
        if (value.Contains(":")) { AsString = value; return; }
        AsString = "ASMESIZETOLERANCE:" + value;
    }

    /// <summary>
    /// The GUID is written in the default hyphenated format after the prefix.
    /// </summary>
    public SdcASMESizeTolerance__Ref(System.Guid source) {
        AsString = "ASMESIZETOLERANCE:" + source.ToString();
    }

    /// <summary>
    /// A fresh random GUID is created for each parameterless new(). default(...) bypasses this and
    /// leaves AsString unset.
    /// </summary>
    public SdcASMESizeTolerance__Ref () : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid
    {
        get
        {
            // Guid.Parse throws FormatException when the tail is not a GUID, so callers should use
            // this only on GUID-based references.
            return Guid.Parse(GuidString);
        }
    }
    
        public string GuidString
    {
        get { 
            // "ASMESIZETOLERANCE:1234" returns "1234". A string without a colon is returned whole.
            return AsString.Split(':').Last();
        }
    }

    public override String ToString()
    {
        return AsString;
    }

    /// <summary>
    /// Only the tails are compared, so "A:1234" == "B:1234" is true.
    /// </summary>
    public static bool operator ==(SdcASMESizeTolerance__Ref lhs, SdcASMESizeTolerance__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcASMESizeTolerance__Ref lhs, SdcASMESizeTolerance__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcASMESizeTolerance__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
 // Null and values of other types return false, even a base reference with the same text.
 if (obj is SdcASMESizeTolerance__Ref) return Equals((SdcASMESizeTolerance__Ref)obj);
        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

}

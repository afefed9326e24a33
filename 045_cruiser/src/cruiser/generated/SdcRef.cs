using System;
using System.Text.RegularExpressions;
using System.ComponentModel;
using Newtonsoft.Json;

namespace cruiser.generated
{
  /// <summary>
  /// The converter lets a ref be built from its string form, which it hands to the single-string
  /// constructor of the concrete ref type.
  /// </summary>
  [TypeConverter(typeof(RefTypeConverter<SdcRef>))]
  public class SdcRef
  {
    public SdcRef(SdcRef source)
    {
      AsString = source.AsString;
    }
    public string AsString { get; init; }
    ///<summary>The actual Guid value in this instance</summary>
    [JsonIgnore]
    public Guid AsGuid
    {
      get
      {
        // The GUID is found anywhere in the string, so the type tag before it is not checked or
        // parsed.
        Match m = Regex.Match(AsString, @"[\da-fA-F]{8}-[\da-fA-F]{4}-[\da-fA-F]{4}-[\da-fA-F]{4}-[\da-fA-F]{12}");
        // A string with no GUID pattern throws here, and hashing and equality throw too, since
        // both read AsGuid.
        if (!m.Success)
          throw new ApplicationException("The SdcRef.AsString " + AsString + " does not appear to contain a guid");
        return Guid.Parse(m.Value);
      }
    }

    [JsonIgnore]
    public string GuidString => AsGuid.ToString();

    ///<summary>construct a ref out of a string type and a guid</summary>
    public SdcRef(string type, Guid value)
    {
      AsString = $"{type}:{value}";
    }

    ///<summary>construct a ref out of the original string</summary>
    public SdcRef(string value)
    {
      AsString = value;
    }
    ///<summary>Returns the original string</summary>
    public override string ToString()
    {
      return AsString;
    }

    ///<summary>Hashcode translates to the AsGuid.GetHashCode</summary>
    public override int GetHashCode()
    {
      // The hash uses only the GUID, so refs that differ only in type tag hash alike, in line with
      // Equals.
      return AsGuid.GetHashCode();
    }

    ///<summary>Equality test on derived types only one has to be a subtype to test as true against the other.
    ///If the two AsGuid values are equal, the derived types are considered equal.</summary>
    public override bool Equals(object? obj)
    {
      if (obj == null)
        return false;
      if (ReferenceEquals(this, obj))
        return true;
      Type type = this.GetType();
      Type otherType = obj.GetType();
      // Unrelated ref types are never equal, even when they share a GUID; a base type and its
      // subtype compare by GUID alone.
      if (type != otherType && !type.IsSubclassOf(otherType) && !otherType.IsSubclassOf(type))
        return false;

      Guid thisGuid = AsGuid;
      Guid? otherGuid = (obj as SdcRef)?.AsGuid;
      if (otherGuid == null)
        return false;
      return thisGuid == otherGuid.GetValueOrDefault();
    }
    ///<summary>Equality test on derived types only one has to be a subtype to test as true against the other.
    ///If the two AsGuid values are equal, the derived types are considered equal.</summary>
    public static bool operator ==(SdcRef? lhs, SdcRef? rhs)
    {
      // The right operand's Equals is called when it is not null, so two nulls are equal and one
      // null against a value is not.
      if (rhs is not null)
        return rhs.Equals(lhs);
      else return lhs is null || lhs.Equals(rhs);
    }
    ///<summary>Inequality test on derived types only one has to be a subtype to test as true against the other.
    ///If the two AsGuid values are equal, the derived types are considered equal.</summary>
    public static bool operator !=(SdcRef? lhs, SdcRef? rhs)
    {
      return !(lhs == rhs);
    }

    /// <summary>
    /// Empty reads as "NONE:" followed by the all-zero GUID, and its hash and equality work like
    /// any other ref.
    /// </summary>
    public static SdcRef Empty = new SdcRef("NONE", Guid.Empty);
  }

  class RefTypeConverter<T> : TypeConverter
  {
    public override bool CanConvertFrom(ITypeDescriptorContext? context, Type sourceType)
    {
      return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
    }

    public override object ConvertFrom(ITypeDescriptorContext? context, System.Globalization.CultureInfo? culture, object value)
    {
      if (value is string s)
        return Activator.CreateInstance(typeof(T), new object[] { s });
      return base.ConvertFrom(context, culture, value);
    }

    public override object? ConvertTo(ITypeDescriptorContext? context, System.Globalization.CultureInfo? culture, object? value, Type destinationType)
    {
      if (destinationType == typeof(string))
      {
        // Reads AsString by reflection so any type with that property converts to its stored
        // string, not to a rebuilt one.
        System.Reflection.PropertyInfo? property = value.GetType().GetProperty("AsString");
        if (property != null)
          return property.GetValue(value);
        return value.ToString();
      }
      return base.ConvertTo(context, culture, value, destinationType);
    }
  }
}

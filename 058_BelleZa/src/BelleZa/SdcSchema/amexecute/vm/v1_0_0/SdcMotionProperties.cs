/*
 * Defines a motion-properties record holding a single required name string, and a string-backed
 * reference type for it. Clone copies the name into a new instance. The reference struct prefixes
 * bare values with "MOTIONPROPERTIES:", compares and hashes only by the text after the last colon,
 * and converts implicitly to the business-entity, abstract business-entity and general reference
 * types and explicitly back from each.
 */
namespace BelleZa.SdcSchema.amexecute.vm.v1_0_0;

using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

[JsonObject]
public class SdcMotionProperties :
   ISdcMotionProperties,
   System.ICloneable
{
   [JsonIgnore]
   public const string SdcStaticJsonType = "amexecute.vm:MotionProperties-1.0.0";
   [JsonIgnore]
   public const string SdcBareTypeName = "MotionProperties";

   [JsonIgnore]
   public string SdcJsonType => SdcStaticJsonType;

   /// <summary>
   /// No-args constructor - initializes default values inline, where possible.
   /// </summary>
   public SdcMotionProperties()
   {
   }

   /// <summary>
   /// Deep Clone.
   /// </summary>
   public virtual object Clone()
   {
      // Strings are immutable, so copying Name leaves the clone with nothing shared that could
      // change under it.
      return new SdcMotionProperties
      {
         Name = Name,
      };
   }

   #region Properties
   /// <summary>
   /// Property Accessors for type: String, sub-type: Filename.
   /// </summary>
   /// <value>Nexus system Type: amexecute.vm:String-1.0.0, subType: Filename</value>
   [JsonProperty("name")]
   [JsonRequired]
   public string Name { get; set; } = "";
   #endregion Properties
}


/// <summary>
/// JSON and component-model string conversion for this struct go through the two named converters
/// instead of default struct handling.
/// </summary>
[JsonConverter(typeof(SdcReferenceJsonConverter))]
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMotionProperties__Ref>))]
public readonly struct SdcMotionProperties__Ref : ISdc__Ref
{
   public const string Knuckle = "MOTIONPROPERTIES";
   /// <summary>
   /// Each explicit conversion from a wider reference passes the source's AsString through the
   /// string constructor, so a string that already holds a colon keeps its own prefix rather than
   /// taking MOTIONPROPERTIES.
   /// </summary>
   public static explicit operator SdcMotionProperties__Ref(SdcBusinessEntity__Ref source) => new SdcMotionProperties__Ref(source.AsString);
   public static implicit operator SdcBusinessEntity__Ref(SdcMotionProperties__Ref source) => new SdcBusinessEntity__Ref(source.AsString);
   public static explicit operator SdcMotionProperties__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcMotionProperties__Ref(source.AsString);
   public static implicit operator SdcBusinessEntityAbstract__Ref(SdcMotionProperties__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
   public static explicit operator SdcMotionProperties__Ref(Sdc__Ref source) => new SdcMotionProperties__Ref(source.AsString);
   public static implicit operator Sdc__Ref(SdcMotionProperties__Ref source) => new Sdc__Ref(source.AsString);

   /// <summary>
   /// The string constructor is the path for all three explicit conversions as well as for direct
   /// use.
   /// </summary>
   public SdcMotionProperties__Ref(string value)
   {
      // A value with any colon is taken as already prefixed and stored unchanged; "abc" instead
      // becomes "MOTIONPROPERTIES:abc".
      if (value.Contains(":"))
      {
         AsString = value;
         return;
      }
      AsString = $"{Knuckle}:{value}";
   }

   public SdcMotionProperties__Ref(Guid source)
   {
      AsString = $"{Knuckle}:{source.ToString()}";
   }

   /// <summary>
   /// Each reference made with no arguments gets a fresh random GUID.
   /// </summary>
   public SdcMotionProperties__Ref() : this(Guid.NewGuid())
   {
   }

   // Allow explicit setting of properties in moderation
   public string AsString { get; init; }
   /// <summary>
   /// Guid.Parse throws a FormatException when the text after the last colon is not a GUID.
   /// </summary>
   [JsonIgnore]
   public Guid AsGuid => Guid.Parse(GuidString);
   /// <summary>
   /// With several colons only the last part counts, so "A:B:abc" gives "abc".
   /// </summary>
   public string GuidString => AsString.Split(':').Last();

   public static SdcMotionProperties__Ref Empty = new(Guid.Empty);
   public override string ToString() => AsString;
   /// <summary>
   /// Equality ignores the prefix, so "MOTIONPROPERTIES:abc" and "OTHER:abc" compare equal, in step
   /// with GetHashCode.
   /// </summary>
   public static bool operator ==(SdcMotionProperties__Ref lhs, SdcMotionProperties__Ref rhs) => lhs.GuidString == rhs.GuidString;
   public static bool operator !=(SdcMotionProperties__Ref lhs, SdcMotionProperties__Ref rhs) => lhs.GuidString != rhs.GuidString;
   public bool Equals(SdcMotionProperties__Ref other) => GuidString == other.GuidString;
   public override bool Equals(Object? obj)
   {
      bool result = false;
      // Null or any other type, including a business-entity reference with the same trailing text,
      // gives false.
      if (obj is SdcMotionProperties__Ref)
      {
         SdcMotionProperties__Ref conversion = (SdcMotionProperties__Ref)obj;
         result = Equals(conversion);
      }
      return result;
   }
   /// <summary>
   /// Hashes the text after the last colon only, like equality.
   /// </summary>
   public override int GetHashCode() => GuidString.GetHashCode();
   /// <summary>
   /// Names the class this reference points to.
   /// </summary>
   public static readonly Type TypeReferredTo = typeof(SdcMotionProperties);
}

/*
 * Holds a property with a required vector location and a required name. Clone copies the location
 * through the vector's own Clone. A reference struct names such a property by prefixed GUID text
 * and passes that text unchanged through its conversions to the property and base reference types.
 */
using System;
using System.Linq;
using System.Diagnostics.CodeAnalysis;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 {
      [JsonObject]
      public class SdcLocationProperty : ISdcLocationProperty {
            /// <summary>
            /// Starts as a new SdcVector3 so objects built in code have a location; reading JSON
            /// without a non-null "location" throws.
            /// </summary>
            [JsonProperty("location")]
            [JsonRequired]
            public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Location { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();
            [JsonProperty("name")]
            [JsonRequired]
            public string Name { get; set; } = "";


            public SdcLocationProperty() { }
            [JsonIgnore]
            public const string SdcStaticJsonType = "lanrefen.sg:LocationProperty-1.0.0";
            [JsonIgnore]
            public const string SdcBareTypeName = "LocationProperty";
            /// <summary>
            /// Copies Location through its Clone and casts the result back. A null Location throws
            /// NullReferenceException, and a Clone result that is not an ISdcVector3 throws
            /// InvalidCastException.
            /// </summary>
            public virtual object Clone() {
                  return new SdcLocationProperty {
                        Location = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)Location.Clone(),
                        Name = Name,
                  };
            }
            [JsonIgnore]
            public string SdcJsonType => SdcStaticJsonType;

      }  

      [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLocationProperty__Ref>))]
      [JsonConverter(typeof(SdcReferenceJsonConverter))]
      public readonly struct SdcLocationProperty__Ref : ISdc__Ref {
            public const string Knuckle = "LOCATIONPROPERTY";


            /// <summary>
            /// Both directions hand AsString to the other type's string constructor; the cast in
            /// accepts any property ref text without checking its prefix.
            /// </summary>
            public static explicit operator SdcLocationProperty__Ref(SdcProperty__Ref source) => new SdcLocationProperty__Ref(source.AsString);
            public static implicit operator SdcProperty__Ref(SdcLocationProperty__Ref source) => new SdcProperty__Ref(source.AsString);


            public static explicit operator SdcLocationProperty__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcLocationProperty__Ref(source.AsString);
            public static implicit operator Sdc__Ref(SdcLocationProperty__Ref source) => new Sdc__Ref(source.AsString);



            public static SdcLocationProperty__Ref Empty = new SdcLocationProperty__Ref(Guid.Empty);
            public static readonly System.Type TypeReferredTo = typeof(SdcLocationProperty);
            /// <summary>
            /// Contains decides the branch: "LOCATIONPROPERTY:x" and "NODE:x" are stored as given,
            /// while bare "x" becomes "LOCATIONPROPERTY:x".
            /// </summary>
            public SdcLocationProperty__Ref(string value) {
                  if (value.Contains(":")) {
                        AsString = value;
                        return;
                  }
                  AsString = Knuckle + ":" + value;
            }
            public SdcLocationProperty__Ref(Guid source) {
                  AsString = Knuckle + ":" + source.ToString();
            }
            public SdcLocationProperty__Ref() : this(Guid.NewGuid()) { }
            public string AsString { get; init; }
            [JsonIgnore]
            public Guid AsGuid => Guid.Parse(GuidString);
            public string GuidString => AsString.Split(':').Last();

            public override string ToString() {
                  return AsString;
            }



            /// <summary>
            /// Equality and GetHashCode are by GUID part only.
            /// </summary>
            public static bool operator ==(SdcLocationProperty__Ref lhs, SdcLocationProperty__Ref rhs) => lhs.GuidString == rhs.GuidString;
            public static bool operator !=(SdcLocationProperty__Ref lhs, SdcLocationProperty__Ref rhs) => lhs.GuidString != rhs.GuidString;
            public bool Equals(SdcLocationProperty__Ref other) => this.GuidString == other.GuidString;
            /// <summary>
            /// Only a boxed SdcLocationProperty__Ref can match; any other object, including null or
            /// another ref type with identical text, gives false.
            /// </summary>
            public override bool Equals(Object obj) {
                  if (obj is SdcLocationProperty__Ref t) {
                        return this.Equals(t);
                  }
                  return false;
            }

            public override int GetHashCode() => GuidString.GetHashCode();
      }  

      

}

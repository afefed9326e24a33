/*
 * Holds a property that links, by reference value, to one component instance and carries a
 * required name. It is paired with a reference struct that names such a property by prefixed GUID
 * text. Clone copies both fields by assignment. The struct converts to and from the property and
 * base reference types by passing its text on.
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
      public class SdcLinkToPartInstanceProperty : ISdcLinkToPartInstanceProperty {
            /// <summary>
            /// Both members are required, so reading JSON without a non-null "partInstance" throws;
            /// the Empty default shows only on objects built in code.
            /// </summary>
            [JsonProperty("partInstance")]
            [JsonRequired]
            public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponentInstance__Ref PartInstance { get; set; } = BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponentInstance__Ref.Empty;
            [JsonProperty("name")]
            [JsonRequired]
            public string Name { get; set; } = "";


            public SdcLinkToPartInstanceProperty() { }
            [JsonIgnore]
            public const string SdcStaticJsonType = "lanrefen.sg:LinkToPartInstanceProperty-1.0.0";
            [JsonIgnore]
            public const string SdcBareTypeName = "LinkToPartInstanceProperty";
            /// <summary>
            /// Assigns both fields as they are, with no per-field Clone call.
            /// </summary>
            public virtual object Clone() {
                  return new SdcLinkToPartInstanceProperty {
                        PartInstance = PartInstance,
                        Name = Name,
                  };
            }
            [JsonIgnore]
            public string SdcJsonType => SdcStaticJsonType;

      }  

      [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLinkToPartInstanceProperty__Ref>))]
      [JsonConverter(typeof(SdcReferenceJsonConverter))]
      public readonly struct SdcLinkToPartInstanceProperty__Ref : ISdc__Ref {
            public const string Knuckle = "LINKTOPARTINSTANCEPROPERTY";


            /// <summary>
            /// A cast in from a property ref keeps that ref's text, prefix included; nothing checks
            /// that it names a part-instance link.
            /// </summary>
            public static explicit operator SdcLinkToPartInstanceProperty__Ref(SdcProperty__Ref source) => new SdcLinkToPartInstanceProperty__Ref(source.AsString);
            public static implicit operator SdcProperty__Ref(SdcLinkToPartInstanceProperty__Ref source) => new SdcProperty__Ref(source.AsString);


            public static explicit operator SdcLinkToPartInstanceProperty__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcLinkToPartInstanceProperty__Ref(source.AsString);
            public static implicit operator Sdc__Ref(SdcLinkToPartInstanceProperty__Ref source) => new Sdc__Ref(source.AsString);



            public static SdcLinkToPartInstanceProperty__Ref Empty = new SdcLinkToPartInstanceProperty__Ref(Guid.Empty);
            public static readonly System.Type TypeReferredTo = typeof(SdcLinkToPartInstanceProperty);
            /// <summary>
            /// Any text that contains a colon is kept untouched, so another type's prefix survives;
            /// bare text gets this type's prefix.
            /// </summary>
            public SdcLinkToPartInstanceProperty__Ref(string value) {
                  if (value.Contains(":")) {
                        AsString = value;
                        return;
                  }
                  AsString = Knuckle + ":" + value;
            }
            public SdcLinkToPartInstanceProperty__Ref(Guid source) {
                  AsString = Knuckle + ":" + source.ToString();
            }
            /// <summary>
            /// A parameterless new draws a fresh random GUID. Default values, such as unassigned
            /// struct fields or new array slots, bypass this constructor and leave AsString null.
            /// GuidString, equality and hashing then throw NullReferenceException.
            /// </summary>
            public SdcLinkToPartInstanceProperty__Ref() : this(Guid.NewGuid()) { }
            public string AsString { get; init; }
            [JsonIgnore]
            public Guid AsGuid => Guid.Parse(GuidString);
            /// <summary>
            /// Takes the text after the last colon, so "A:B:c" gives "c". AsGuid passes it to
            /// Guid.Parse, which throws FormatException when that text is not a GUID, as for a ref
            /// made from "abc".
            /// </summary>
            public string GuidString => AsString.Split(':').Last();

            public override string ToString() {
                  return AsString;
            }



            public static bool operator ==(SdcLinkToPartInstanceProperty__Ref lhs, SdcLinkToPartInstanceProperty__Ref rhs) => lhs.GuidString == rhs.GuidString;
            public static bool operator !=(SdcLinkToPartInstanceProperty__Ref lhs, SdcLinkToPartInstanceProperty__Ref rhs) => lhs.GuidString != rhs.GuidString;
            public bool Equals(SdcLinkToPartInstanceProperty__Ref other) => this.GuidString == other.GuidString;
            public override bool Equals(Object obj) {
                  if (obj is SdcLinkToPartInstanceProperty__Ref t) {
                        return this.Equals(t);
                  }
                  return false;
            }

            /// <summary>
            /// Hashes the text after the last colon only, like equality.
            /// </summary>
            public override int GetHashCode() => GuidString.GetHashCode();
      }  

      

}

/*
 * Holds a linear measure's display flags, anchor points, label, required name and lists of
 * child-node and property references, and Newtonsoft.Json reads and writes them under the mapped
 * names. A value-type reference names such an object by text. The reference keeps one string made
 * of a prefix, a colon and GUID text. It converts to and from wider reference types by passing
 * that string on, and compares only the text after the last colon.
 */
using System;
using System.Linq;
using System.Diagnostics.CodeAnalysis;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 {

      /// <summary>
      /// Initializers give a new node three false component flags, ShowDistance true, empty lists
      /// and an empty name. Null JSON values are skipped on read, so these defaults then stay in
      /// place.
      /// </summary>
      [JsonObject]
      public class SdcLinearMeasureNode : ISdcLinearMeasureNode {
            [JsonProperty("showComponents", NullValueHandling = NullValueHandling.Ignore)]
            public bool[] ShowComponents { get; set; } = new bool[3];            

            [JsonProperty("showDistance", NullValueHandling = NullValueHandling.Ignore)]
            public bool? ShowDistance { get; set; } = true;            

            [JsonProperty("points", NullValueHandling = NullValueHandling.Ignore)]
            public List<ISdcAnchorPoint> Points { get; set; } = new List<ISdcAnchorPoint>();            
            [JsonProperty("label", NullValueHandling = NullValueHandling.Ignore)]
            public string Label { get; set; }
            /// <summary>
            /// Reading throws a JsonSerializationException when "name" is missing or null; no other
            /// member of the class is marked required.
            /// </summary>
            [JsonProperty("name")]
            [JsonRequired]
            public string Name { get; set; } = "";
            [JsonProperty("children", NullValueHandling = NullValueHandling.Ignore)]
            public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();
            [JsonProperty("properties", NullValueHandling = NullValueHandling.Ignore)]
            public List<SdcProperty__Ref> Properties { get; set; } = new List<SdcProperty__Ref>();


            public SdcLinearMeasureNode() { }
            [JsonIgnore]
            public const string SdcStaticJsonType = "lanrefen.sg:LinearMeasureNode-1.0.0";
            [JsonIgnore]
            public const string SdcBareTypeName = "LinearMeasureNode";
            /// <summary>
            /// Makes a new array and new lists, so adding or removing entries on the copy leaves
            /// the original alone. The Points copy still holds the same anchor point objects, so
            /// editing a point shows in both nodes. A collection set to null makes ToArray or
            /// ToList throw.
            /// </summary>
            public virtual object Clone() {
                  return new SdcLinearMeasureNode {
                        ShowComponents = ShowComponents.ToArray(),
                        ShowDistance = ShowDistance,
                        Points = Points.ToList(),
                        Label = Label,
                        Name = Name,
                        Children = Children.ToList(),
                        Properties = Properties.ToList(),
                  };
            }
            [JsonIgnore]
            public string SdcJsonType => SdcStaticJsonType;

      }  

      [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLinearMeasureNode__Ref>))]
      [JsonConverter(typeof(SdcReferenceJsonConverter))]
      public readonly struct SdcLinearMeasureNode__Ref : ISdc__Ref {
            public const string Knuckle = "LINEARMEASURENODE";


            /// <summary>
            /// Casts in copy the source text unchanged and do not check its prefix, so an
            /// SdcNode__Ref made from a GUID and cast here still starts with "NODE:". Casts out
            /// keep the text too, so a round trip through SdcMeasureNode__Ref returns the same
            /// AsString.
            /// </summary>
            public static explicit operator SdcLinearMeasureNode__Ref(SdcMeasureNode__Ref source) => new SdcLinearMeasureNode__Ref(source.AsString);
            public static implicit operator SdcMeasureNode__Ref(SdcLinearMeasureNode__Ref source) => new SdcMeasureNode__Ref(source.AsString);


            public static explicit operator SdcLinearMeasureNode__Ref(SdcNode__Ref source) => new SdcLinearMeasureNode__Ref(source.AsString);
            public static implicit operator SdcNode__Ref(SdcLinearMeasureNode__Ref source) => new SdcNode__Ref(source.AsString);


            public static explicit operator SdcLinearMeasureNode__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcLinearMeasureNode__Ref(source.AsString);
            public static implicit operator Sdc__Ref(SdcLinearMeasureNode__Ref source) => new Sdc__Ref(source.AsString);



            public static SdcLinearMeasureNode__Ref Empty = new SdcLinearMeasureNode__Ref(Guid.Empty);
            public static readonly System.Type TypeReferredTo = typeof(SdcLinearMeasureNode);
            /// <summary>
            /// Text that contains a colon is kept whole; other text gets the prefix, so "abc"
            /// becomes "LINEARMEASURENODE:abc". A null value throws at Contains.
            /// </summary>
            public SdcLinearMeasureNode__Ref(string value) {
                  if (value.Contains(":")) {
                        AsString = value;
                        return;
                  }
                  AsString = Knuckle + ":" + value;
            }
            public SdcLinearMeasureNode__Ref(Guid source) {
                  AsString = Knuckle + ":" + source.ToString();
            }
            public SdcLinearMeasureNode__Ref() : this(Guid.NewGuid()) { }
            public string AsString { get; init; }
            [JsonIgnore]
            public Guid AsGuid => Guid.Parse(GuidString);
            public string GuidString => AsString.Split(':').Last();

            public override string ToString() {
                  return AsString;
            }



            /// <summary>
            /// The comparison is ordinal, so a GUID typed in upper case through the string
            /// constructor differs from the lower-case text that Guid.ToString gives, even though
            /// AsGuid would match.
            /// </summary>
            public static bool operator ==(SdcLinearMeasureNode__Ref lhs, SdcLinearMeasureNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
            public static bool operator !=(SdcLinearMeasureNode__Ref lhs, SdcLinearMeasureNode__Ref rhs) => lhs.GuidString != rhs.GuidString;
            public bool Equals(SdcLinearMeasureNode__Ref other) => this.GuidString == other.GuidString;
            public override bool Equals(Object obj) {
                  if (obj is SdcLinearMeasureNode__Ref t) {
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

/*
 * Declares only a reference struct for measure nodes, which holds one string of prefix, colon and
 * GUID text. It widens implicitly to the node and base refs and narrows explicitly back, and
 * equality and hashing use the text after the last colon. Linear measure refs convert into this
 * wider type.
 */
using System;
using System.Linq;
using System.Diagnostics.CodeAnalysis;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 {


      [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMeasureNode__Ref>))]
      [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
      public readonly struct SdcMeasureNode__Ref : ISdc__Ref {
            /// <summary>
            /// Added only when the string constructor gets colon-free text or when the Guid
            /// constructor runs.
            /// </summary>
            public const string Knuckle = "MEASURENODE";


            public static explicit operator SdcMeasureNode__Ref(SdcNode__Ref source) => new SdcMeasureNode__Ref(source.AsString);
            public static implicit operator SdcNode__Ref(SdcMeasureNode__Ref source) => new SdcNode__Ref(source.AsString);


            public static explicit operator SdcMeasureNode__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcMeasureNode__Ref(source.AsString);
            public static implicit operator Sdc__Ref(SdcMeasureNode__Ref source) => new Sdc__Ref(source.AsString);



            public static SdcMeasureNode__Ref Empty = new SdcMeasureNode__Ref(Guid.Empty);
            /// <summary>
            /// Holds the interface ISdcMeasureNode, not a class.
            /// </summary>
            public static readonly System.Type TypeReferredTo = typeof(ISdcMeasureNode);
            /// <summary>
            /// A linear measure ref widened to this type keeps its "LINEARMEASURENODE:" text,
            /// because that text already contains a colon.
            /// </summary>
            public SdcMeasureNode__Ref(string value) {
                  if (value.Contains(":")) {
                        AsString = value;
                        return;
                  }
                  AsString = Knuckle + ":" + value;
            }
            public SdcMeasureNode__Ref(Guid source) {
                  AsString = Knuckle + ":" + source.ToString();
            }
            public SdcMeasureNode__Ref() : this(Guid.NewGuid()) { }
            public string AsString { get; init; }
            [Newtonsoft.Json.JsonIgnore]
            public Guid AsGuid => Guid.Parse(GuidString);
            /// <summary>
            /// Equality works on this piece, so that widened ref still equals a "MEASURENODE:" ref
            /// with the same GUID text.
            /// </summary>
            public string GuidString => AsString.Split(':').Last();

            public override string ToString() {
                  return AsString;
            }



            /// <summary>
            /// The GUID part alone decides equality; GetHashCode hashes that part only too.
            /// </summary>
            public static bool operator ==(SdcMeasureNode__Ref lhs, SdcMeasureNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
            public static bool operator !=(SdcMeasureNode__Ref lhs, SdcMeasureNode__Ref rhs) => lhs.GuidString != rhs.GuidString;
            public bool Equals(SdcMeasureNode__Ref other) => this.GuidString == other.GuidString;
            public override bool Equals(Object obj) {
                  if (obj is SdcMeasureNode__Ref t) {
                        return this.Equals(t);
                  }
                  return false;
            }

            public override int GetHashCode() => GuidString.GetHashCode();
      }  

      

}

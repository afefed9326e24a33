/*
 * Declares only a reference struct for model nodes, which holds prefixed GUID text. It converts
 * implicitly up to the node and base refs and explicitly back down, and compares only the text
 * after the last colon.
 */
using System;
using System.Linq;
using System.Diagnostics.CodeAnalysis;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 {


      [TypeConverter(typeof(SdcReferenceTypeConverter<SdcModelNode__Ref>))]
      [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
      public readonly struct SdcModelNode__Ref : ISdc__Ref {
            public const string Knuckle = "MODELNODE";


            /// <summary>
            /// The explicit cast accepts any node ref and keeps its text, so the result may carry
            /// another node type's prefix.
            /// </summary>
            public static explicit operator SdcModelNode__Ref(SdcNode__Ref source) => new SdcModelNode__Ref(source.AsString);
            public static implicit operator SdcNode__Ref(SdcModelNode__Ref source) => new SdcNode__Ref(source.AsString);


            public static explicit operator SdcModelNode__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcModelNode__Ref(source.AsString);
            public static implicit operator Sdc__Ref(SdcModelNode__Ref source) => new Sdc__Ref(source.AsString);



            public static SdcModelNode__Ref Empty = new SdcModelNode__Ref(Guid.Empty);
            /// <summary>
            /// Stores the interface ISdcModelNode rather than a class.
            /// </summary>
            public static readonly System.Type TypeReferredTo = typeof(ISdcModelNode);
            /// <summary>
            /// For example, "MODELNODE:x" and bare "x" both end with the same AsString,
            /// "MODELNODE:x".
            /// </summary>
            public SdcModelNode__Ref(string value) {
                  if (value.Contains(":")) {
                        AsString = value;
                        return;
                  }
                  AsString = Knuckle + ":" + value;
            }
            public SdcModelNode__Ref(Guid source) {
                  AsString = Knuckle + ":" + source.ToString();
            }
            /// <summary>
            /// Draws a fresh random GUID on each call; default(SdcModelNode__Ref) skips this
            /// constructor and has a null AsString.
            /// </summary>
            public SdcModelNode__Ref() : this(Guid.NewGuid()) { }
            public string AsString { get; init; }
            [Newtonsoft.Json.JsonIgnore]
            public Guid AsGuid => Guid.Parse(GuidString);
            public string GuidString => AsString.Split(':').Last();

            public override string ToString() {
                  return AsString;
            }



            /// <summary>
            /// Equality ignores the prefix, and so does the hash.
            /// </summary>
            public static bool operator ==(SdcModelNode__Ref lhs, SdcModelNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
            public static bool operator !=(SdcModelNode__Ref lhs, SdcModelNode__Ref rhs) => lhs.GuidString != rhs.GuidString;
            public bool Equals(SdcModelNode__Ref other) => this.GuidString == other.GuidString;
            /// <summary>
            /// Falls back to false for null and for any other type.
            /// </summary>
            public override bool Equals(Object obj) {
                  if (obj is SdcModelNode__Ref t) {
                        return this.Equals(t);
                  }
                  return false;
            }

            public override int GetHashCode() => GuidString.GetHashCode();
      }  

      

}

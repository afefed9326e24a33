/*
 * Declares the node reference struct into which the measure, linear measure and model node refs
 * widen. It converts only to and from the base ref. Like them, it stores and compares prefixed
 * GUID text.
 */
using System;
using System.Linq;
using System.Diagnostics.CodeAnalysis;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 {


      [TypeConverter(typeof(SdcReferenceTypeConverter<SdcNode__Ref>))]
      [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
      public readonly struct SdcNode__Ref : ISdc__Ref {
            public const string Knuckle = "NODE";


            /// <summary>
            /// Text from a base ref is kept as it is, so its prefix survives.
            /// </summary>
            public static explicit operator SdcNode__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcNode__Ref(source.AsString);
            public static implicit operator Sdc__Ref(SdcNode__Ref source) => new Sdc__Ref(source.AsString);



            public static SdcNode__Ref Empty = new SdcNode__Ref(Guid.Empty);
            /// <summary>
            /// Points at the interface ISdcNode.
            /// </summary>
            public static readonly System.Type TypeReferredTo = typeof(ISdcNode);
            public SdcNode__Ref(string value) {
                  if (value.Contains(":")) {
                        AsString = value;
                        return;
                  }
                  AsString = Knuckle + ":" + value;
            }
            public SdcNode__Ref(Guid source) {
                  AsString = Knuckle + ":" + source.ToString();
            }
            public SdcNode__Ref() : this(Guid.NewGuid()) { }
            public string AsString { get; init; }
            [Newtonsoft.Json.JsonIgnore]
            public Guid AsGuid => Guid.Parse(GuidString);
            /// <summary>
            /// Because only the last piece counts, "MODELNODE:x" and "NODE:x" are equal as node
            /// refs.
            /// </summary>
            public string GuidString => AsString.Split(':').Last();

            public override string ToString() {
                  return AsString;
            }



            /// <summary>
            /// The operators, Equals and GetHashCode all use GuidString, so equal values hash alike
            /// in dictionaries and sets.
            /// </summary>
            public static bool operator ==(SdcNode__Ref lhs, SdcNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
            public static bool operator !=(SdcNode__Ref lhs, SdcNode__Ref rhs) => lhs.GuidString != rhs.GuidString;
            public bool Equals(SdcNode__Ref other) => this.GuidString == other.GuidString;
            public override bool Equals(Object obj) {
                  if (obj is SdcNode__Ref t) {
                        return this.Equals(t);
                  }
                  return false;
            }

            public override int GetHashCode() => GuidString.GetHashCode();
      }  

      

}

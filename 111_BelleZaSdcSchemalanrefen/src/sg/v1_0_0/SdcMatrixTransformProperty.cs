/*
 * Holds a property with a required matrix and a required name, and Clone copies the matrix through
 * its own Clone. A reference struct names such a property by prefixed GUID text. The struct sits
 * under two wider reference types, the transform-base property ref and the property ref, plus the
 * base ref, and moves between them by passing its text along unchanged.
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
      public class SdcMatrixTransformProperty : ISdcMatrixTransformProperty {
            /// <summary>
            /// Defaults to a new SdcMatrix4 for objects built in code; JSON that lacks a non-null
            /// "matrix" makes reading throw.
            /// </summary>
            [JsonProperty("matrix")]
            [JsonRequired]
            public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4 Matrix { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcMatrix4();
            [JsonProperty("name")]
            [JsonRequired]
            public string Name { get; set; } = "";


            public SdcMatrixTransformProperty() { }
            [JsonIgnore]
            public const string SdcStaticJsonType = "lanrefen.sg:MatrixTransformProperty-1.0.0";
            [JsonIgnore]
            public const string SdcBareTypeName = "MatrixTransformProperty";
            /// <summary>
            /// The matrix is duplicated through its Clone and cast back to ISdcMatrix4; Name, a
            /// string, is assigned directly. A null Matrix makes the call throw
            /// NullReferenceException.
            /// </summary>
            public virtual object Clone() {
                  return new SdcMatrixTransformProperty {
                        Matrix = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4)Matrix.Clone(),
                        Name = Name,
                  };
            }
            [JsonIgnore]
            public string SdcJsonType => SdcStaticJsonType;

      }  

      [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMatrixTransformProperty__Ref>))]
      [JsonConverter(typeof(SdcReferenceJsonConverter))]
      public readonly struct SdcMatrixTransformProperty__Ref : ISdc__Ref {
            public const string Knuckle = "MATRIXTRANSFORMPROPERTY";


            /// <summary>
            /// Implicit casts go from this narrow ref to each wider ref, and explicit casts come
            /// back. Each one hands AsString over as it is, and the explicit ones do not check the
            /// prefix.
            /// </summary>
            public static explicit operator SdcMatrixTransformProperty__Ref(SdcTransformBaseProperty__Ref source) => new SdcMatrixTransformProperty__Ref(source.AsString);
            public static implicit operator SdcTransformBaseProperty__Ref(SdcMatrixTransformProperty__Ref source) => new SdcTransformBaseProperty__Ref(source.AsString);


            public static explicit operator SdcMatrixTransformProperty__Ref(SdcProperty__Ref source) => new SdcMatrixTransformProperty__Ref(source.AsString);
            public static implicit operator SdcProperty__Ref(SdcMatrixTransformProperty__Ref source) => new SdcProperty__Ref(source.AsString);


            public static explicit operator SdcMatrixTransformProperty__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcMatrixTransformProperty__Ref(source.AsString);
            public static implicit operator Sdc__Ref(SdcMatrixTransformProperty__Ref source) => new Sdc__Ref(source.AsString);



            public static SdcMatrixTransformProperty__Ref Empty = new SdcMatrixTransformProperty__Ref(Guid.Empty);
            public static readonly System.Type TypeReferredTo = typeof(SdcMatrixTransformProperty);
            /// <summary>
            /// Bare text such as "x" is stored as "MATRIXTRANSFORMPROPERTY:x"; text that contains a
            /// colon is stored as given.
            /// </summary>
            public SdcMatrixTransformProperty__Ref(string value) {
                  if (value.Contains(":")) {
                        AsString = value;
                        return;
                  }
                  AsString = Knuckle + ":" + value;
            }
            public SdcMatrixTransformProperty__Ref(Guid source) {
                  AsString = Knuckle + ":" + source.ToString();
            }
            /// <summary>
            /// Each call draws a new random GUID, so two refs made this way compare unequal.
            /// </summary>
            public SdcMatrixTransformProperty__Ref() : this(Guid.NewGuid()) { }
            public string AsString { get; init; }
            [JsonIgnore]
            public Guid AsGuid => Guid.Parse(GuidString);
            /// <summary>
            /// Splits on every colon and keeps the last piece, so extra prefixes before it do not
            /// affect equality.
            /// </summary>
            public string GuidString => AsString.Split(':').Last();

            public override string ToString() {
                  return AsString;
            }



            /// <summary>
            /// Compared and hashed by GUID part only.
            /// </summary>
            public static bool operator ==(SdcMatrixTransformProperty__Ref lhs, SdcMatrixTransformProperty__Ref rhs) => lhs.GuidString == rhs.GuidString;
            public static bool operator !=(SdcMatrixTransformProperty__Ref lhs, SdcMatrixTransformProperty__Ref rhs) => lhs.GuidString != rhs.GuidString;
            public bool Equals(SdcMatrixTransformProperty__Ref other) => this.GuidString == other.GuidString;
            public override bool Equals(Object obj) {
                  if (obj is SdcMatrixTransformProperty__Ref t) {
                        return this.Equals(t);
                  }
                  return false;
            }

            public override int GetHashCode() => GuidString.GetHashCode();
      }  

      

}

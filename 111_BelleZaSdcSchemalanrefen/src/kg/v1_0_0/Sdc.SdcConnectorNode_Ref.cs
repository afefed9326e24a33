/*
 * Typed reference to a connector node, held as "CONNECTORNODE:" plus an identifier, normally a
 * GUID. It converts explicitly from and implicitly to the node and generic reference types by
 * passing the string on, which keeps any prefix the source has. Comparison and hashing rest on the
 * part after the last colon alone.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcConnectorNode__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcConnectorNode__Ref : ISdc__Ref
    {
        public const string Knuckle = "CONNECTORNODE";
        public static explicit operator SdcConnectorNode__Ref(SdcNode__Ref source) => new(source.AsString);
        /// <summary>
        /// Both conversions on this line copy AsString unchanged. A node reference "N:abc" converts
        /// to a connector reference whose AsString is still "N:abc", and that reference equals any
        /// connector reference ending in "abc".
        /// </summary>
        public static implicit operator SdcNode__Ref(SdcConnectorNode__Ref source) => new(source.AsString);public static explicit operator SdcConnectorNode__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcConnectorNode__Ref source) => new(source.AsString);

        public SdcConnectorNode__Ref(string value)
        {
            if (value.Contains(':')) this.AsString = value;
            else this.AsString = "CONNECTORNODE" + ":" + value;
        }
        public SdcConnectorNode__Ref(Guid source)
        {
            this.AsString = "CONNECTORNODE" + ":" + source.ToString();
        }
        public SdcConnectorNode__Ref() : this(Guid.NewGuid()) {}
        
        public string AsString {
            get;
            init;
        }

        [JsonIgnore]
        public Guid AsGuid
        {
            get
            {
                // Throws FormatException from Guid.Parse when the text after the last colon is not
                // a GUID.
                return Guid.Parse(GuidString);
            }
        }

        public string GuidString
        {
            get
            {
              return AsString.Split(':').Last();
            }
        }
        public override string ToString() => AsString;
        public static bool operator ==(SdcConnectorNode__Ref lhs, SdcConnectorNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcConnectorNode__Ref lhs, SdcConnectorNode__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcConnectorNode__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(object? obj) 
        {
            if (obj is SdcConnectorNode__Ref)
                {
                    SdcConnectorNode__Ref converted = (SdcConnectorNode__Ref) obj;
                    return Equals(converted);
                }
            else return false;
        } 

        /// <summary>
        /// Hashes the same text that equality compares, so equal references always produce the same
        /// hash code.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();

        public static SdcConnectorNode__Ref Empty = new SdcConnectorNode__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcConnectorNode);

    }
}

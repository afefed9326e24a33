namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;

    /// <summary>
    /// Typed reference to a firmware record, stored as "FIRMWARE:&lt;guid&gt;". Equality and
    /// hashing use the GUID segment only.
    /// </summary>
    [SuppressMessage("Redundancy", "RCS1169:UU", Justification = "Generated code pattern for semantic equality")]
    [SuppressMessage("ReSharper", "RedundantNameQualifier", Justification = "Generated code requires explicit namespace qualification for disambiguation")]
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmware__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcFirmware__Ref : 
            BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>SDC component knuckle for Firmware</summary>
        public const string Knuckle = "FIRMWARE";
    
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcFirmware__Ref" /> struct.
        /// </summary>
        public SdcFirmware__Ref(string value)
        {
            // Values that contain a colon are kept whole, prefix unchecked. Bare values get
            // "FIRMWARE:" prepended. A null value throws here.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = "FIRMWARE:" + value;
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcFirmware__Ref" /> struct.
        /// </summary>
        /// <param name="source">
        /// Guid from which to initialize the newly-created <see cref="SdcFirmware__Ref" /> struct.
        /// </param>
        public SdcFirmware__Ref(System.Guid source)
        {
            // Example: "FIRMWARE:" followed by the 36-character hyphenated GUID.
            AsString = "FIRMWARE:" + source.ToString();
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcFirmware__Ref" /> struct.
        /// </summary>
        public SdcFirmware__Ref()
            :
            this(System.Guid.NewGuid())
        {
        }
        
        /// <summary>
        /// Casts a <see cref="BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref" /> to
        ///    <see cref="SdcFirmware__Ref" />.
        /// </summary>
        public static explicit operator SdcFirmware__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
            => new SdcFirmware__Ref(source.AsString);
    
        /// <summary>
        /// Casts a <see cref="SdcFirmware__Ref" /> to
        ///    <see cref="BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref" />.
        /// </summary>
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFirmware__Ref source)
            => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    
        /// <summary>
        /// Gets the value of the ref.
        /// </summary>
        public string AsString { get; init; }
        
        /// <summary>
        /// Gets the value of the ref as a Guid.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid
        { 
            // Throws FormatException when the last segment does not parse as a GUID.
            get
            {
                return System.Guid.Parse(GuidString);
            }
        }
        
        /// <summary>
        /// Gets the value of the ref as a Guid string.
        /// </summary>
        public string GuidString
        { 
            // Returns the text after the last colon, or the whole value when there is no colon. It
            // throws on a default struct.
            get
            {
                return AsString.Split(':').Last();
            }
        }
    
        /// <summary>
        /// Gets a string representation of the ref.
        /// </summary>
        public override string ToString()
            => AsString;
    
        /// <summary>
        /// Overloaded equality operator.  Performs semantic comparison.
        /// </summary>
        public static bool operator ==(SdcFirmware__Ref lhs, SdcFirmware__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
    
        /// <summary>
        /// Overloaded in-equality operator.  Performs semantic comparison.
        /// </summary>
        public static bool operator !=(SdcFirmware__Ref lhs, SdcFirmware__Ref rhs)
            => lhs.GuidString != rhs.GuidString;
    
        /// <summary>
        /// Checks equality between SdcFirmware__Ref instances.
        /// </summary>
        public bool Equals(SdcFirmware__Ref other)
            => this.GuidString == other.GuidString;
    
        /// <summary>
        /// Checks equality between SdcFirmware__Ref instances.
        /// </summary>
        public override bool Equals(object? obj)
            => (obj is SdcFirmware__Ref t)
            &&  Equals(t);
    
        /// <summary>
        /// Generates a hash for the SdcFirmware__Ref object.
        /// </summary>
        public override int GetHashCode()
            => (GuidString).GetHashCode();

        /// <summary>
        /// Static but not readonly, so it can be reassigned. Its value is the all-zero GUID with
        /// the firmware prefix.
        /// </summary>
        public static SdcFirmware__Ref Empty 
            = new SdcFirmware__Ref(System.Guid.Empty);
    
        /// <summary>
        /// Names the record type this ref points to.
        /// </summary>
        public static readonly System.Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmware);

    }
}

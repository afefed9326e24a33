namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;

    /// <summary>
    /// Typed reference to a firmware version, stored as "FIRMWAREVERSION:&lt;guid&gt;". Equality
    /// and hashing compare only the text after the last colon.
    /// </summary>
    [SuppressMessage("Redundancy", "RCS1169:UU", Justification = "Generated code pattern for semantic equality")]
    [SuppressMessage("ReSharper", "RedundantNameQualifier", Justification = "Generated code requires explicit namespace qualification for disambiguation")]
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmwareVersion__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcFirmwareVersion__Ref : 
            BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>SDC component knuckle for Firmware version</summary>
        public const string Knuckle = "FIRMWAREVERSION";
    
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcFirmwareVersion__Ref" /> struct.
        /// </summary>
        public SdcFirmwareVersion__Ref(string value)
        {
            // Any value that contains a colon is stored unchanged, even one with another type's
            // prefix. A null value throws here.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = "FIRMWAREVERSION:" + value;
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcFirmwareVersion__Ref" /> struct.
        /// </summary>
        /// <param name="source">
        /// Guid from which to initialize the newly-created <see cref="SdcFirmwareVersion__Ref" /> struct.
        /// </param>
        public SdcFirmwareVersion__Ref(System.Guid source)
        {
            // Example: "FIRMWAREVERSION:" followed by the 36-character hyphenated GUID.
            AsString = "FIRMWAREVERSION:" + source.ToString();
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcFirmwareVersion__Ref" /> struct.
        /// </summary>
        public SdcFirmwareVersion__Ref()
            :
            this(System.Guid.NewGuid())
        {
        }
        
        /// <summary>
        /// Casts a <see cref="BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref" /> to
        ///    <see cref="SdcFirmwareVersion__Ref" />.
        /// </summary>
        public static explicit operator SdcFirmwareVersion__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
            => new SdcFirmwareVersion__Ref(source.AsString);
    
        /// <summary>
        /// Casts a <see cref="SdcFirmwareVersion__Ref" /> to
        ///    <see cref="BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref" />.
        /// </summary>
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFirmwareVersion__Ref source)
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
            // Throws FormatException when the last segment is not a GUID.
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
            // Uses the last colon-separated segment, or the whole string when there is no colon.
            // It throws when AsString is null, as it is in default(struct).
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
        public static bool operator ==(SdcFirmwareVersion__Ref lhs, SdcFirmwareVersion__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
    
        /// <summary>
        /// Overloaded in-equality operator.  Performs semantic comparison.
        /// </summary>
        public static bool operator !=(SdcFirmwareVersion__Ref lhs, SdcFirmwareVersion__Ref rhs)
            => lhs.GuidString != rhs.GuidString;
    
        /// <summary>
        /// Checks equality between SdcFirmwareVersion__Ref instances.
        /// </summary>
        public bool Equals(SdcFirmwareVersion__Ref other)
            => this.GuidString == other.GuidString;
    
        /// <summary>
        /// Checks equality between SdcFirmwareVersion__Ref instances.
        /// </summary>
        public override bool Equals(object? obj)
            => (obj is SdcFirmwareVersion__Ref t)
            &&  Equals(t);
    
        /// <summary>
        /// Generates a hash for the SdcFirmwareVersion__Ref object.
        /// </summary>
        public override int GetHashCode()
            => (GuidString).GetHashCode();

        /// <summary>
        /// Static and writable, so assigning to it changes the default seen by every later record.
        /// Its value is the all-zero GUID.
        /// </summary>
        public static SdcFirmwareVersion__Ref Empty 
            = new SdcFirmwareVersion__Ref(System.Guid.Empty);
    
        /// <summary>
        /// Names the record type this ref points to.
        /// </summary>
        public static readonly System.Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmwareVersion);

    }
}

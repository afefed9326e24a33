namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;

    /// <summary>
    /// Typed reference to a controller information record, stored as
    /// "CONTROLLERINFORMATION:&lt;guid&gt;". Equality and hashing use only the part after the last
    /// colon, so two refs with different prefixes but the same GUID compare equal.
    /// </summary>
    [SuppressMessage("Redundancy", "RCS1169:UU", Justification = "Generated code pattern for semantic equality")]
    [SuppressMessage("ReSharper", "RedundantNameQualifier", Justification = "Generated code requires explicit namespace qualification for disambiguation")]
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcControllerInformation__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcControllerInformation__Ref : 
            BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>SDC component knuckle for Controller information</summary>
        public const string Knuckle = "CONTROLLERINFORMATION";
    
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcControllerInformation__Ref" /> struct.
        /// </summary>
        public SdcControllerInformation__Ref(string value)
        {
            // A value that already holds a colon is kept as is, prefix included, so an existing
            // prefix is neither checked nor replaced. A bare GUID string gets this type's prefix.
            // A null value throws here.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = "CONTROLLERINFORMATION:" + value;
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcControllerInformation__Ref" /> struct.
        /// </summary>
        /// <param name="source">
        /// Guid from which to initialize the newly-created <see cref="SdcControllerInformation__Ref" /> struct.
        /// </param>
        public SdcControllerInformation__Ref(System.Guid source)
        {
            // Guid.ToString() gives the 36-character hyphenated form, for example
            // "CONTROLLERINFORMATION:00000000-0000-0000-0000-000000000000" for Guid.Empty.
            AsString = "CONTROLLERINFORMATION:" + source.ToString();
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcControllerInformation__Ref" /> struct.
        /// </summary>
        public SdcControllerInformation__Ref()
            :
            this(System.Guid.NewGuid())
        {
        }
        
        /// <summary>
        /// Casts a <see cref="BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref" /> to
        ///    <see cref="SdcControllerInformation__Ref" />.
        /// </summary>
        public static explicit operator SdcControllerInformation__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
            => new SdcControllerInformation__Ref(source.AsString);
    
        /// <summary>
        /// Casts a <see cref="SdcControllerInformation__Ref" /> to
        ///    <see cref="BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref" />.
        /// </summary>
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcControllerInformation__Ref source)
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
            // Throws FormatException when the text after the last colon is not a GUID, because the
            // string constructor accepts any text.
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
            get
            {
                // Takes the segment after the last colon, so "A:B:guid" yields "guid", and a value
                // with no colon yields the whole string. On a default(struct) AsString is null, so
                // this throws.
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
        public static bool operator ==(SdcControllerInformation__Ref lhs, SdcControllerInformation__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
    
        /// <summary>
        /// Overloaded in-equality operator.  Performs semantic comparison.
        /// </summary>
        public static bool operator !=(SdcControllerInformation__Ref lhs, SdcControllerInformation__Ref rhs)
            => lhs.GuidString != rhs.GuidString;
    
        /// <summary>
        /// Checks equality between SdcControllerInformation__Ref instances.
        /// </summary>
        public bool Equals(SdcControllerInformation__Ref other)
            => this.GuidString == other.GuidString;
    
        /// <summary>
        /// Checks equality between SdcControllerInformation__Ref instances.
        /// </summary>
        public override bool Equals(object? obj)
            => (obj is SdcControllerInformation__Ref t)
            &&  Equals(t);
    
        /// <summary>
        /// Generates a hash for the SdcControllerInformation__Ref object.
        /// </summary>
        public override int GetHashCode()
            => (GuidString).GetHashCode();

        /// <summary>
        /// This field is static but not readonly, so any caller can reassign it. Its value is the
        /// all-zero GUID with this type's prefix.
        /// </summary>
        public static SdcControllerInformation__Ref Empty 
            = new SdcControllerInformation__Ref(System.Guid.Empty);
    
        /// <summary>
        /// Names the record type this ref points to.
        /// </summary>
        public static readonly System.Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcControllerInformation);

    }
}

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;

    /// <summary>
    /// Typed reference to a controller, stored as "CONTROLLER:&lt;guid&gt;". It converts to and
    /// from component, has-ports and general refs by passing AsString through unchanged, so the
    /// prefix survives every conversion. Equality and hashing use only the GUID segment.
    /// </summary>
    [SuppressMessage("Redundancy", "RCS1169:UU", Justification = "Generated code pattern for semantic equality")]
    [SuppressMessage("ReSharper", "RedundantNameQualifier", Justification = "Generated code requires explicit namespace qualification for disambiguation")]
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcController__Ref : 
            BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>SDC component knuckle for Controller</summary>
        public const string Knuckle = "CONTROLLER";
    
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcController__Ref" /> struct.
        /// </summary>
        public SdcController__Ref(string value)
        {
            // A value that already holds a colon is kept whole. Because of this, an explicit cast
            // from a component or has-ports ref keeps that ref's prefix rather than changing it to
            // "CONTROLLER". Such a ref still compares equal to a controller ref that has the same
            // GUID. A null value throws here.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = "CONTROLLER:" + value;
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcController__Ref" /> struct.
        /// </summary>
        /// <param name="source">
        /// Guid from which to initialize the newly-created <see cref="SdcController__Ref" /> struct.
        /// </param>
        public SdcController__Ref(System.Guid source)
        {
            // Example: "CONTROLLER:" followed by the 36-character hyphenated GUID.
            AsString = "CONTROLLER:" + source.ToString();
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SdcController__Ref" /> struct.
        /// </summary>
        public SdcController__Ref()
            :
            this(System.Guid.NewGuid())
        {
        }

        /// <summary>
        /// Casts a <see cref="BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref" /> to
        ///    <see cref="SdcController__Ref" />.
        /// </summary>
        public static explicit operator SdcController__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref source)
            => new SdcController__Ref(source.AsString);
    
        /// <summary>
        /// Casts a <see cref="SdcController__Ref" /> to
        ///    <see cref="BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref" />.
        /// </summary>
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(SdcController__Ref source)
            => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(source.AsString);

        /// <summary>
        /// Casts a <see cref="BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref" /> to
        ///    <see cref="SdcController__Ref" />.
        /// </summary>
        public static explicit operator SdcController__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref source)
            => new SdcController__Ref(source.AsString);
    
        /// <summary>
        /// Casts a <see cref="SdcController__Ref" /> to
        ///    <see cref="BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref" />.
        /// </summary>
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(SdcController__Ref source)
            => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(source.AsString);

        /// <summary>
        /// Casts a <see cref="BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref" /> to
        ///    <see cref="SdcController__Ref" />.
        /// </summary>
        public static explicit operator SdcController__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
            => new SdcController__Ref(source.AsString);
    
        /// <summary>
        /// Casts a <see cref="SdcController__Ref" /> to
        ///    <see cref="BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref" />.
        /// </summary>
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcController__Ref source)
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
            // Throws FormatException when the last segment is not a valid GUID.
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
            // Returns the text after the last colon, or the whole string when there is no colon.
            // It throws on a default-initialised struct, whose AsString is null.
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
        public static bool operator ==(SdcController__Ref lhs, SdcController__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
    
        /// <summary>
        /// Overloaded in-equality operator.  Performs semantic comparison.
        /// </summary>
        public static bool operator !=(SdcController__Ref lhs, SdcController__Ref rhs)
            => lhs.GuidString != rhs.GuidString;
    
        /// <summary>
        /// Checks equality between SdcController__Ref instances.
        /// </summary>
        public bool Equals(SdcController__Ref other)
            => this.GuidString == other.GuidString;
    
        /// <summary>
        /// Checks equality between SdcController__Ref instances.
        /// </summary>
        public override bool Equals(object? obj)
            => (obj is SdcController__Ref t)
            &&  Equals(t);
    
        /// <summary>
        /// Generates a hash for the SdcController__Ref object.
        /// </summary>
        public override int GetHashCode()
            => (GuidString).GetHashCode();

        /// <summary>
        /// Static but not readonly, so it can be reassigned at runtime. Its value is the all-zero
        /// GUID with the controller prefix.
        /// </summary>
        public static SdcController__Ref Empty 
            = new SdcController__Ref(System.Guid.Empty);
    
        /// <summary>
        /// Names the record type this ref points to.
        /// </summary>
        public static readonly System.Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController);

    }
}

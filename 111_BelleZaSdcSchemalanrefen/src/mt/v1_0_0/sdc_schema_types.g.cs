namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
    using Newtonsoft.Json;


    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcVector3__Ref>)), JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcVector3__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary> 'VECTOR3' </summary>
        public const string Knuckle = "VECTOR3";
        /// A strongly-typed generic reference string.  E.g.: EntityType:Id.
        public string AsString { get; init; }

        /// <summary>
        /// If the knuckle types are interchangeable via a downcast/upcast, add them here.
        /// </summary>
        // downcasts
        public static explicit operator SdcVector3__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcVector3__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcVector3__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }

        /// <summary> Constructor </summary>
        public SdcVector3__Ref(string value)
        {
            if (value.Contains(':'))
                this.AsString = value;
            else
                this.AsString = $"{Knuckle}:{value}";
        }
        /// <summary> Constructor using a guid. </summary>
        public SdcVector3__Ref(System.Guid source) { this.AsString = $"{Knuckle}:{source.ToString()}"; }

        /// <summary> Constructor that creates a new guid. </summary>
        public SdcVector3__Ref() : this(System.Guid.NewGuid()) { }

        /// <summary>
        /// The reference as a Guid. 
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid { get { return System.Guid.Parse(this.GuidString); } }

        /// <summary>
        /// The guid portion of this reference as a string.
        /// </summary>
        public string GuidString { get { return System.Linq.Enumerable.Last(this.AsString.Split(':')); } }

        public override string ToString() { return AsString; }

        /// <summary> Equality by comparing guids. </summary>
        public static bool operator ==(SdcVector3__Ref lhs, SdcVector3__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        /// <summary> Not equal by comparing guids </summary>
        public static bool operator !=(SdcVector3__Ref lhs, SdcVector3__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

        /// <summary> Equals override by comparing guids.</summary>
        public bool Equals(SdcVector3__Ref other) { return this.GuidString == other.GuidString; }

        /// <summary> Object override by casting then comparing guids.</summary>
        public override bool Equals(object obj) { if (obj is SdcVector3__Ref t) return this.Equals(t); return false; }

        /// <summary> Simple hashcode override. </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }

        /// <summary> Constant representing an 'empty' value, i.e. one with guid of all empty. </summary>
        public static SdcVector3__Ref Empty = new SdcVector3__Ref(System.Guid.Empty);

        /// <summary> The type that this reference refers to.</summary>
        public static readonly System.Type TypeReferredTo = typeof(SdcVector3);
    }
}

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
    using Newtonsoft.Json;


#if false // another copy of this interface: ISdcVector4.cs and mg/v1_0_0/SdcSchema.lanrefen.mg.v1_0_0.cs are built
    #region Model Interface
    public  partial interface ISdcVector4 : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
    {
        double[] Data { get; set; }

    }
    #endregion Model Interface
#endif

    [JsonObject]
    public  class SdcVector4 : ISdcVector4
    {
        /// <summary> `"lanrefen.mt:Vector4-1.0.0"` </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mt:Vector4-1.0.0";

        /// <summary> `"Vector4"` </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "Vector4";

        /// <summary> Default constructor. </summary>
        public SdcVector4() {}

        [JsonProperty("data", NullValueHandling = NullValueHandling.Ignore)]
        public double[] Data { get; set; } = new double[4];

        /// <summary> All-value constructor. </summary>
        public SdcVector4(double element0, double element1, double element2, double element3)
        {
            this.Data[0] = element0;
            this.Data[1] = element1;
            this.Data[2] = element2;
            this.Data[3] = element3;
        }

        /// <summary> Deep clone. </summary>
        public virtual object Clone()
        {
            return new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector4()
            {
                Data = System.Linq.Enumerable.ToArray(Data),
            };
        }

        /// <summary> The json type discriminator.  I.e.: `"lanrefen.mt:Vector4-1.0.0"` </summary>
        [JsonIgnore]
        public  string SdcJsonType { get { return SdcStaticJsonType; } }

    }

}

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
    using Newtonsoft.Json;


    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcVector4__Ref>)), JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcVector4__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary> 'VECTOR4' </summary>
        public const string Knuckle = "VECTOR4";
        /// A strongly-typed generic reference string.  E.g.: EntityType:Id.
        public string AsString { get; init; }

        /// <summary>
        /// If the knuckle types are interchangeable via a downcast/upcast, add them here.
        /// </summary>
        // downcasts
        public static explicit operator SdcVector4__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcVector4__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcVector4__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }

        /// <summary> Constructor </summary>
        public SdcVector4__Ref(string value)
        {
            if (value.Contains(':'))
                this.AsString = value;
            else
                this.AsString = $"{Knuckle}:{value}";
        }
        /// <summary> Constructor using a guid. </summary>
        public SdcVector4__Ref(System.Guid source) { this.AsString = $"{Knuckle}:{source.ToString()}"; }

        /// <summary> Constructor that creates a new guid. </summary>
        public SdcVector4__Ref() : this(System.Guid.NewGuid()) { }

        /// <summary>
        /// The reference as a Guid. 
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid { get { return System.Guid.Parse(this.GuidString); } }

        /// <summary>
        /// The guid portion of this reference as a string.
        /// </summary>
        public string GuidString { get { return System.Linq.Enumerable.Last(this.AsString.Split(':')); } }

        public override string ToString() { return AsString; }

        /// <summary> Equality by comparing guids. </summary>
        public static bool operator ==(SdcVector4__Ref lhs, SdcVector4__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        /// <summary> Not equal by comparing guids </summary>
        public static bool operator !=(SdcVector4__Ref lhs, SdcVector4__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

        /// <summary> Equals override by comparing guids.</summary>
        public bool Equals(SdcVector4__Ref other) { return this.GuidString == other.GuidString; }

        /// <summary> Object override by casting then comparing guids.</summary>
        public override bool Equals(object obj) { if (obj is SdcVector4__Ref t) return this.Equals(t); return false; }

        /// <summary> Simple hashcode override. </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }

        /// <summary> Constant representing an 'empty' value, i.e. one with guid of all empty. </summary>
        public static SdcVector4__Ref Empty = new SdcVector4__Ref(System.Guid.Empty);

        /// <summary> The type that this reference refers to.</summary>
        public static readonly System.Type TypeReferredTo = typeof(SdcVector4);
    }
}

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    using Newtonsoft.Json;


#if false // another copy of this interface: ISdcVector4.cs and mg/v1_0_0/SdcSchema.lanrefen.mg.v1_0_0.cs are built
    #region Model Interface
    public  partial interface ISdcBox : ISdcSurface
    {
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcRange3 Range { get; set; }

        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4 Transform { get; set; }

    }
    #endregion Model Interface
#endif

    [JsonObject]
    public  class SdcBox : ISdcBox
    {
        /// <summary> `"lanrefen.mg:Box-1.0.0"` </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:Box-1.0.0";

        /// <summary> `"Box"` </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "Box";

        /// <summary> Default constructor. </summary>
        public SdcBox() {}

        /// <summary> REQUIRED </summary>
        [JsonProperty("range", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcRange3 Range { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcRange3();

        /// <summary> Deep clone. </summary>
        public virtual object Clone()
        {
            return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcBox()
            {
                Range = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcRange3)Range.Clone(),
                Transform = Transform != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4)Transform.Clone() : null,
            };
        }

        [JsonProperty("transform", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4 Transform { get; set; }

        /// <summary> The json type discriminator.  I.e.: `"lanrefen.mg:Box-1.0.0"` </summary>
        [JsonIgnore]
        public  string SdcJsonType { get { return SdcStaticJsonType; } }

    }

}

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    using Newtonsoft.Json;


    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcBox__Ref>)), JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcBox__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary> 'BOX' </summary>
        public const string Knuckle = "BOX";
        /// A strongly-typed generic reference string.  E.g.: EntityType:Id.
        public string AsString { get; init; }

        /// <summary>
        /// If the knuckle types are interchangeable via a downcast/upcast, add them here.
        /// </summary>
        // upcasts
        public static explicit operator SdcBox__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref source) { return new SdcBox__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref(SdcBox__Ref source) { return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref(source.AsString); }
        public static explicit operator SdcBox__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref source) { return new SdcBox__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(SdcBox__Ref source) { return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(source.AsString); }
        // downcasts
        public static explicit operator SdcBox__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcBox__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcBox__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }

        /// <summary> Constructor </summary>
        public SdcBox__Ref(string value)
        {
            if (value.Contains(':'))
                this.AsString = value;
            else
                this.AsString = $"{Knuckle}:{value}";
        }
        /// <summary> Constructor using a guid. </summary>
        public SdcBox__Ref(System.Guid source) { this.AsString = $"{Knuckle}:{source.ToString()}"; }

        /// <summary> Constructor that creates a new guid. </summary>
        public SdcBox__Ref() : this(System.Guid.NewGuid()) { }

        /// <summary>
        /// The reference as a Guid. 
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid { get { return System.Guid.Parse(this.GuidString); } }

        /// <summary>
        /// The guid portion of this reference as a string.
        /// </summary>
        public string GuidString { get { return System.Linq.Enumerable.Last(this.AsString.Split(':')); } }

        public override string ToString() { return AsString; }

        /// <summary> Equality by comparing guids. </summary>
        public static bool operator ==(SdcBox__Ref lhs, SdcBox__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        /// <summary> Not equal by comparing guids </summary>
        public static bool operator !=(SdcBox__Ref lhs, SdcBox__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

        /// <summary> Equals override by comparing guids.</summary>
        public bool Equals(SdcBox__Ref other) { return this.GuidString == other.GuidString; }

        /// <summary> Object override by casting then comparing guids.</summary>
        public override bool Equals(object obj) { if (obj is SdcBox__Ref t) return this.Equals(t); return false; }

        /// <summary> Simple hashcode override. </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }

        /// <summary> Constant representing an 'empty' value, i.e. one with guid of all empty. </summary>
        public static SdcBox__Ref Empty = new SdcBox__Ref(System.Guid.Empty);

        /// <summary> The type that this reference refers to.</summary>
        public static readonly System.Type TypeReferredTo = typeof(SdcBox);
    }
}

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    using Newtonsoft.Json;


#if false // another copy of this interface: ISdcVector4.cs and mg/v1_0_0/SdcSchema.lanrefen.mg.v1_0_0.cs are built
    #region Model Interface
    public  partial interface ISdcCircle : ISdcCurve
    {
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }

        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }

        double Diameter { get; set; }

        double StartAngle { get; set; }

        double EndAngle { get; set; }

        bool? Internal { get; set; }

        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }

    }
    #endregion Model Interface
#endif

    [JsonObject]
    public  class SdcCircle : ISdcCircle
    {
        /// <summary> `"lanrefen.mg:Circle-1.0.0"` </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:Circle-1.0.0";

        /// <summary> `"Circle"` </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "Circle";

        /// <summary> Default constructor. </summary>
        public SdcCircle() {}

        /// <summary> REQUIRED </summary>
        [JsonProperty("center", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();

        /// <summary> REQUIRED </summary>
        [JsonProperty("normal", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();

        /// <summary> Deep clone. </summary>
        public virtual object Clone()
        {
            return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcCircle()
            {
                Center = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)Center.Clone(),
                Normal = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)Normal.Clone(),
                Diameter = Diameter,
                StartAngle = StartAngle,
                EndAngle = EndAngle,
                Internal = Internal,
                AngleVector = AngleVector != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)AngleVector.Clone() : null,
            };
        }

        /// <summary> REQUIRED </summary>
        [JsonProperty("diameter", Required = Required.Always)]
        public double Diameter { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("startAngle", Required = Required.Always)]
        public double StartAngle { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("endAngle", Required = Required.Always)]
        public double EndAngle { get; set; }

        [JsonProperty("internal", NullValueHandling = NullValueHandling.Ignore)]
        public bool? Internal { get; set; }

        [JsonProperty("angleVector", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }

        /// <summary> The json type discriminator.  I.e.: `"lanrefen.mg:Circle-1.0.0"` </summary>
        [JsonIgnore]
        public  string SdcJsonType { get { return SdcStaticJsonType; } }

    }

}

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    using Newtonsoft.Json;


    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcCircle__Ref>)), JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcCircle__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary> 'CIRCLE' </summary>
        public const string Knuckle = "CIRCLE";
        /// A strongly-typed generic reference string.  E.g.: EntityType:Id.
        public string AsString { get; init; }

        /// <summary>
        /// If the knuckle types are interchangeable via a downcast/upcast, add them here.
        /// </summary>
        // upcasts
        public static explicit operator SdcCircle__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcCurve__Ref source) { return new SdcCircle__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcCurve__Ref(SdcCircle__Ref source) { return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcCurve__Ref(source.AsString); }
        public static explicit operator SdcCircle__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref source) { return new SdcCircle__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(SdcCircle__Ref source) { return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(source.AsString); }
        // downcasts
        public static explicit operator SdcCircle__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcCircle__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcCircle__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }

        /// <summary> Constructor </summary>
        public SdcCircle__Ref(string value)
        {
            if (value.Contains(':'))
                this.AsString = value;
            else
                this.AsString = $"{Knuckle}:{value}";
        }
        /// <summary> Constructor using a guid. </summary>
        public SdcCircle__Ref(System.Guid source) { this.AsString = $"{Knuckle}:{source.ToString()}"; }

        /// <summary> Constructor that creates a new guid. </summary>
        public SdcCircle__Ref() : this(System.Guid.NewGuid()) { }

        /// <summary>
        /// The reference as a Guid. 
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid { get { return System.Guid.Parse(this.GuidString); } }

        /// <summary>
        /// The guid portion of this reference as a string.
        /// </summary>
        public string GuidString { get { return System.Linq.Enumerable.Last(this.AsString.Split(':')); } }

        public override string ToString() { return AsString; }

        /// <summary> Equality by comparing guids. </summary>
        public static bool operator ==(SdcCircle__Ref lhs, SdcCircle__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        /// <summary> Not equal by comparing guids </summary>
        public static bool operator !=(SdcCircle__Ref lhs, SdcCircle__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

        /// <summary> Equals override by comparing guids.</summary>
        public bool Equals(SdcCircle__Ref other) { return this.GuidString == other.GuidString; }

        /// <summary> Object override by casting then comparing guids.</summary>
        public override bool Equals(object obj) { if (obj is SdcCircle__Ref t) return this.Equals(t); return false; }

        /// <summary> Simple hashcode override. </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }

        /// <summary> Constant representing an 'empty' value, i.e. one with guid of all empty. </summary>
        public static SdcCircle__Ref Empty = new SdcCircle__Ref(System.Guid.Empty);

        /// <summary> The type that this reference refers to.</summary>
        public static readonly System.Type TypeReferredTo = typeof(SdcCircle);
    }
}

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    using Newtonsoft.Json;


#if false // another copy of this interface: ISdcVector4.cs and mg/v1_0_0/SdcSchema.lanrefen.mg.v1_0_0.cs are built
    #region Model Interface
    public  partial interface ISdcCone : ISdcSurface
    {
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Start { get; set; }

        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }

        double Diameter { get; set; }

        double Length { get; set; }

        double StartAngle { get; set; }

        double EndAngle { get; set; }

        bool? Internal { get; set; }

        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }

    }
    #endregion Model Interface
#endif

    [JsonObject]
    public  class SdcCone : ISdcCone
    {
        /// <summary> `"lanrefen.mg:Cone-1.0.0"` </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:Cone-1.0.0";

        /// <summary> `"Cone"` </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "Cone";

        /// <summary> Default constructor. </summary>
        public SdcCone() {}

        /// <summary> REQUIRED </summary>
        [JsonProperty("start", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Start { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();

        /// <summary> REQUIRED </summary>
        [JsonProperty("normal", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();

        /// <summary> Deep clone. </summary>
        public virtual object Clone()
        {
            return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcCone()
            {
                Start = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)Start.Clone(),
                Normal = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)Normal.Clone(),
                Diameter = Diameter,
                Length = Length,
                StartAngle = StartAngle,
                EndAngle = EndAngle,
                Internal = Internal,
                AngleVector = AngleVector != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)AngleVector.Clone() : null,
            };
        }

        /// <summary> REQUIRED </summary>
        [JsonProperty("diameter", Required = Required.Always)]
        public double Diameter { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("length", Required = Required.Always)]
        public double Length { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("startAngle", Required = Required.Always)]
        public double StartAngle { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("endAngle", Required = Required.Always)]
        public double EndAngle { get; set; }

        [JsonProperty("internal", NullValueHandling = NullValueHandling.Ignore)]
        public bool? Internal { get; set; }

        [JsonProperty("angleVector", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }

        /// <summary> The json type discriminator.  I.e.: `"lanrefen.mg:Cone-1.0.0"` </summary>
        [JsonIgnore]
        public  string SdcJsonType { get { return SdcStaticJsonType; } }

    }

}

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    using Newtonsoft.Json;


    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcCone__Ref>)), JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcCone__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary> 'CONE' </summary>
        public const string Knuckle = "CONE";
        /// A strongly-typed generic reference string.  E.g.: EntityType:Id.
        public string AsString { get; init; }

        /// <summary>
        /// If the knuckle types are interchangeable via a downcast/upcast, add them here.
        /// </summary>
        // upcasts
        public static explicit operator SdcCone__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref source) { return new SdcCone__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref(SdcCone__Ref source) { return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref(source.AsString); }
        public static explicit operator SdcCone__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref source) { return new SdcCone__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(SdcCone__Ref source) { return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(source.AsString); }
        // downcasts
        public static explicit operator SdcCone__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcCone__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcCone__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }

        /// <summary> Constructor </summary>
        public SdcCone__Ref(string value)
        {
            if (value.Contains(':'))
                this.AsString = value;
            else
                this.AsString = $"{Knuckle}:{value}";
        }
        /// <summary> Constructor using a guid. </summary>
        public SdcCone__Ref(System.Guid source) { this.AsString = $"{Knuckle}:{source.ToString()}"; }

        /// <summary> Constructor that creates a new guid. </summary>
        public SdcCone__Ref() : this(System.Guid.NewGuid()) { }

        /// <summary>
        /// The reference as a Guid. 
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid { get { return System.Guid.Parse(this.GuidString); } }

        /// <summary>
        /// The guid portion of this reference as a string.
        /// </summary>
        public string GuidString { get { return System.Linq.Enumerable.Last(this.AsString.Split(':')); } }

        public override string ToString() { return AsString; }

        /// <summary> Equality by comparing guids. </summary>
        public static bool operator ==(SdcCone__Ref lhs, SdcCone__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        /// <summary> Not equal by comparing guids </summary>
        public static bool operator !=(SdcCone__Ref lhs, SdcCone__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

        /// <summary> Equals override by comparing guids.</summary>
        public bool Equals(SdcCone__Ref other) { return this.GuidString == other.GuidString; }

        /// <summary> Object override by casting then comparing guids.</summary>
        public override bool Equals(object obj) { if (obj is SdcCone__Ref t) return this.Equals(t); return false; }

        /// <summary> Simple hashcode override. </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }

        /// <summary> Constant representing an 'empty' value, i.e. one with guid of all empty. </summary>
        public static SdcCone__Ref Empty = new SdcCone__Ref(System.Guid.Empty);

        /// <summary> The type that this reference refers to.</summary>
        public static readonly System.Type TypeReferredTo = typeof(SdcCone);
    }
}

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    using Newtonsoft.Json;


#if false // another copy of this interface: ISdcVector4.cs and mg/v1_0_0/SdcSchema.lanrefen.mg.v1_0_0.cs are built
    #region Model Interface
    public  partial interface ISdcConicalCylinder : ISdcSurface
    {
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Start { get; set; }

        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }

        double StartDiameter { get; set; }

        double EndDiameter { get; set; }

        double Length { get; set; }

        double StartAngle { get; set; }

        double EndAngle { get; set; }

        bool? Internal { get; set; }

        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }

    }
    #endregion Model Interface
#endif

    [JsonObject]
    public  class SdcConicalCylinder : ISdcConicalCylinder
    {
        /// <summary> `"lanrefen.mg:ConicalCylinder-1.0.0"` </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:ConicalCylinder-1.0.0";

        /// <summary> `"ConicalCylinder"` </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "ConicalCylinder";

        /// <summary> Default constructor. </summary>
        public SdcConicalCylinder() {}

        /// <summary> REQUIRED </summary>
        [JsonProperty("start", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Start { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();

        /// <summary> REQUIRED </summary>
        [JsonProperty("normal", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();

        /// <summary> Deep clone. </summary>
        public virtual object Clone()
        {
            return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcConicalCylinder()
            {
                Start = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)Start.Clone(),
                Normal = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)Normal.Clone(),
                StartDiameter = StartDiameter,
                EndDiameter = EndDiameter,
                Length = Length,
                StartAngle = StartAngle,
                EndAngle = EndAngle,
                Internal = Internal,
                AngleVector = AngleVector != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)AngleVector.Clone() : null,
            };
        }

        /// <summary> REQUIRED </summary>
        [JsonProperty("startDiameter", Required = Required.Always)]
        public double StartDiameter { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("endDiameter", Required = Required.Always)]
        public double EndDiameter { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("length", Required = Required.Always)]
        public double Length { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("startAngle", Required = Required.Always)]
        public double StartAngle { get; set; }

        /// <summary> REQUIRED </summary>
        [JsonProperty("endAngle", Required = Required.Always)]
        public double EndAngle { get; set; }

        [JsonProperty("internal", NullValueHandling = NullValueHandling.Ignore)]
        public bool? Internal { get; set; }

        [JsonProperty("angleVector", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }

        /// <summary> The json type discriminator.  I.e.: `"lanrefen.mg:ConicalCylinder-1.0.0"` </summary>
        [JsonIgnore]
        public  string SdcJsonType { get { return SdcStaticJsonType; } }

    }

}

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    using Newtonsoft.Json;


    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcConicalCylinder__Ref>)), JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcConicalCylinder__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary> 'CONICALCYLINDER' </summary>
        public const string Knuckle = "CONICALCYLINDER";
        /// A strongly-typed generic reference string.  E.g.: EntityType:Id.
        public string AsString { get; init; }

        /// <summary>
        /// If the knuckle types are interchangeable via a downcast/upcast, add them here.
        /// </summary>
        // upcasts
        public static explicit operator SdcConicalCylinder__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref source) { return new SdcConicalCylinder__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref(SdcConicalCylinder__Ref source) { return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref(source.AsString); }
        public static explicit operator SdcConicalCylinder__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref source) { return new SdcConicalCylinder__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(SdcConicalCylinder__Ref source) { return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(source.AsString); }
        // downcasts
        public static explicit operator SdcConicalCylinder__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcConicalCylinder__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcConicalCylinder__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }

        /// <summary> Constructor </summary>
        public SdcConicalCylinder__Ref(string value)
        {
            if (value.Contains(':'))
                this.AsString = value;
            else
                this.AsString = $"{Knuckle}:{value}";
        }
        /// <summary> Constructor using a guid. </summary>
        public SdcConicalCylinder__Ref(System.Guid source) { this.AsString = $"{Knuckle}:{source.ToString()}"; }

        /// <summary> Constructor that creates a new guid. </summary>
        public SdcConicalCylinder__Ref() : this(System.Guid.NewGuid()) { }

        /// <summary>
        /// The reference as a Guid. 
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid { get { return System.Guid.Parse(this.GuidString); } }

        /// <summary>
        /// The guid portion of this reference as a string.
        /// </summary>
        public string GuidString { get { return System.Linq.Enumerable.Last(this.AsString.Split(':')); } }

        public override string ToString() { return AsString; }

        /// <summary> Equality by comparing guids. </summary>
        public static bool operator ==(SdcConicalCylinder__Ref lhs, SdcConicalCylinder__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        /// <summary> Not equal by comparing guids </summary>
        public static bool operator !=(SdcConicalCylinder__Ref lhs, SdcConicalCylinder__Ref rhs) { return lhs.GuidString != rhs.GuidString; }

        /// <summary> Equals override by comparing guids.</summary>
        public bool Equals(SdcConicalCylinder__Ref other) { return this.GuidString == other.GuidString; }

        /// <summary> Object override by casting then comparing guids.</summary>
        public override bool Equals(object obj) { if (obj is SdcConicalCylinder__Ref t) return this.Equals(t); return false; }

        /// <summary> Simple hashcode override. </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }

        /// <summary> Constant representing an 'empty' value, i.e. one with guid of all empty. </summary>
        public static SdcConicalCylinder__Ref Empty = new SdcConicalCylinder__Ref(System.Guid.Empty);

        /// <summary> The type that this reference refers to.</summary>
        public static readonly System.Type TypeReferredTo = typeof(SdcConicalCylinder);
    }
}

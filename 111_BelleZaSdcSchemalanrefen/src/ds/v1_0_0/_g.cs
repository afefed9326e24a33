using System;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::Newtonsoft.Json.JsonObject]
    public class SdcCompartmented : global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcCompartmented, global::BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, global::System.ICloneable
    {
        /// <summary>
        ///  Compartmented-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ds:Compartmented-1.0.0";

        /// <summary>
        ///  Compartmented
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Compartmented";

        /// <summary>
        /// Dictionary of named datasets 
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty("dataSets")]
        public global::System.Collections.Generic.Dictionary<string, global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract> DataSets { get; set; }
            = new global::System.Collections.Generic.Dictionary<string, global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract>();

        /// <summary>
        /// Clone self  
        /// </summary>
        public virtual object Clone()
        {
            return new SdcCompartmented
            {
                DataSets = this.DataSets.ToDictionary(entry => entry.Key, entry => (global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract)entry.Value?.Clone()),
            };
        }
        /// <summary>
        ///  Compartmented-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcCompartmented
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::System.ComponentModel.TypeConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcCompartmented__Ref>))]
    [global::Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcCompartmented__Ref : global::BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        ///  <summary>
        ///  The string "COMPARTMENTED"
        ///  </summary>
        public const string Knuckle = "COMPARTMENTED";

        public static explicit operator SdcCompartmented__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            return new SdcCompartmented__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcCompartmented__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

        public SdcCompartmented__Ref(string value)
        {
            this.AsString = value.Contains(":") ? value : ("COMPARTMENTED:" + value);
        }

        public SdcCompartmented__Ref(System.Guid source)
        {
            this.AsString = "COMPARTMENTED:" + source.ToString();
        }

        public SdcCompartmented__Ref() : this(System.Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        public string GuidString => this.AsString.Split(':').Last();

        public override string ToString()  => this.AsString;


        public static Boolean operator ==(SdcCompartmented__Ref lhs, SdcCompartmented__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcCompartmented__Ref lhs, SdcCompartmented__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public Boolean Equals(SdcCompartmented__Ref other) => this.GuidString == other.GuidString;
        public override Boolean Equals(object obj) => obj switch
        {
            SdcCompartmented__Ref other => this.Equals(other),
            _ => false,
        };
        public override int GetHashCode() => this.GuidString.GetHashCode();
        /// <summary>
        /// A static representation of the Empty Guid
        /// </summary>
        public static SdcCompartmented__Ref Empty = new SdcCompartmented__Ref(System.Guid.Empty);

        public static readonly System.Type TypeReferredTo = typeof(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcCompartmented);
    } // SdcCompartmented__Ref
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::Newtonsoft.Json.JsonObject]
    public class SdcEnum : global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcEnum, global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract, global::BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, global::System.ICloneable
    {
        /// <summary>
        ///  Enum-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ds:Enum-1.0.0";

        /// <summary>
        ///  Enum
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Enum";

        /// <summary>
        /// Name of the individual item.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = global::Newtonsoft.Json.Required.Always, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.String Name { get; set; } = "";

        /// <summary>
        /// Clone self  
        /// </summary>
        public virtual object Clone()
        {
            return new SdcEnum
            {
                Name = this.Name,
            };
        }
        /// <summary>
        ///  Enum-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcEnum
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::System.ComponentModel.TypeConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcEnum__Ref>))]
    [global::Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcEnum__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        ///  <summary>
        ///  The string "ENUM"
        ///  </summary>
        public const string Knuckle = "ENUM";

        public static explicit operator SdcEnum__Ref(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref source)
        {
            return new SdcEnum__Ref(source.AsString);
        }

        public static implicit operator global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(SdcEnum__Ref source)
        {
            return new global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcEnum__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            return new SdcEnum__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcEnum__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

        public SdcEnum__Ref(string value)
        {
            this.AsString = value.Contains(":") ? value : ("ENUM:" + value);
        }

        public SdcEnum__Ref(System.Guid source)
        {
            this.AsString = "ENUM:" + source.ToString();
        }

        public SdcEnum__Ref() : this(System.Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        public string GuidString => this.AsString.Split(':').Last();

        public override string ToString()  => this.AsString;


        public static Boolean operator ==(SdcEnum__Ref lhs, SdcEnum__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcEnum__Ref lhs, SdcEnum__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public Boolean Equals(SdcEnum__Ref other) => this.GuidString == other.GuidString;
        public override Boolean Equals(object obj) => obj switch
        {
            SdcEnum__Ref other => this.Equals(other),
            _ => false,
        };
        public override int GetHashCode() => this.GuidString.GetHashCode();
        /// <summary>
        /// A static representation of the Empty Guid
        /// </summary>
        public static SdcEnum__Ref Empty = new SdcEnum__Ref(System.Guid.Empty);

        public static readonly System.Type TypeReferredTo = typeof(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcEnum);
    } // SdcEnum__Ref
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::Newtonsoft.Json.JsonObject]
    public class SdcExternal : global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcExternal, global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract, global::BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, global::System.ICloneable
    {
        /// <summary>
        ///  External-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ds:External-1.0.0";

        /// <summary>
        ///  External
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "External";

        /// <summary>
        /// Dataset for the external data. Can be anything from a dict or list of primitives to a hierarchy of compartments.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty("dataSet", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract? DataSet { get; set; }

        /// <summary>
        /// External content can be provided url-encoded inline, or the inline entry can be a url to fetch.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "contentUrl", Required = global::Newtonsoft.Json.Required.Always, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.String ContentUrl { get; set; } = "";

        /// <summary>
        /// The encoding used for the external inline data.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty("encoding", Required = global::Newtonsoft.Json.Required.Default, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcEnum_Encoding__SdcExternal Encoding { get; set; }

        /// <summary>
        /// Unique identifier.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "key", Required = global::Newtonsoft.Json.Required.Always, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.String Key { get; set; } = "";

        /// <summary>
        /// The metadata name for the external dataset.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = global::Newtonsoft.Json.Required.Always, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.String Name { get; set; } = "";

        /// <summary>
        /// Clone self  
        /// </summary>
        public virtual object Clone()
        {
            return new SdcExternal
            {
                DataSet = this.DataSet is not null ? (global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract)this.DataSet.Clone() : default,
                ContentUrl = this.ContentUrl,
                Encoding = this.Encoding,
                Key = this.Key,
                Name = this.Name,
            };
        }
        /// <summary>
        ///  External-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcExternal
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::System.ComponentModel.TypeConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcExternal__Ref>))]
    [global::Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcExternal__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        ///  <summary>
        ///  The string "EXTERNAL"
        ///  </summary>
        public const string Knuckle = "EXTERNAL";

        public static explicit operator SdcExternal__Ref(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref source)
        {
            return new SdcExternal__Ref(source.AsString);
        }

        public static implicit operator global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(SdcExternal__Ref source)
        {
            return new global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcExternal__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            return new SdcExternal__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcExternal__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

        public SdcExternal__Ref(string value)
        {
            this.AsString = value.Contains(":") ? value : ("EXTERNAL:" + value);
        }

        public SdcExternal__Ref(System.Guid source)
        {
            this.AsString = "EXTERNAL:" + source.ToString();
        }

        public SdcExternal__Ref() : this(System.Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        public string GuidString => this.AsString.Split(':').Last();

        public override string ToString()  => this.AsString;


        public static Boolean operator ==(SdcExternal__Ref lhs, SdcExternal__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcExternal__Ref lhs, SdcExternal__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public Boolean Equals(SdcExternal__Ref other) => this.GuidString == other.GuidString;
        public override Boolean Equals(object obj) => obj switch
        {
            SdcExternal__Ref other => this.Equals(other),
            _ => false,
        };
        public override int GetHashCode() => this.GuidString.GetHashCode();
        /// <summary>
        /// A static representation of the Empty Guid
        /// </summary>
        public static SdcExternal__Ref Empty = new SdcExternal__Ref(System.Guid.Empty);

        public static readonly System.Type TypeReferredTo = typeof(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcExternal);
    } // SdcExternal__Ref
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::Newtonsoft.Json.JsonObject]
    public class SdcFloat32 : global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcFloat32, global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract, global::BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, global::System.ICloneable
    {
        /// <summary>
        ///  Float32-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ds:Float32-1.0.0";

        /// <summary>
        ///  Float32
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Float32";

        /// <summary>
        /// Maximum value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "max", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Single? Max { get; set; }

        /// <summary>
        /// Minimum value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "min", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Single? Min { get; set; }

        /// <summary>
        /// Name of the value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = global::Newtonsoft.Json.Required.Always, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.String Name { get; set; } = "";

        /// <summary>
        /// Target value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "nominal", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Single? Nominal { get; set; }

        /// <summary>
        /// Value held by this instance.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "value", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Single? Value { get; set; }

        /// <summary>
        /// Clone self  
        /// </summary>
        public virtual object Clone()
        {
            return new SdcFloat32
            {
                Value = this.Value,
                Nominal = this.Nominal,
                Min = this.Min,
                Max = this.Max,
                Name = this.Name,
            };
        }
        /// <summary>
        ///  Float32-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcFloat32
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::Newtonsoft.Json.JsonObject]
    public class SdcFloat32s : global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcFloat32s, global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract, global::BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, global::System.ICloneable
    {
        /// <summary>
        ///  Float32s-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ds:Float32s-1.0.0";

        /// <summary>
        ///  Float32s
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Float32s";

        /// <summary>
        /// Maximum value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "max", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Single? Max { get; set; }

        /// <summary>
        /// Minimum value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "min", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Single? Min { get; set; }

        /// <summary>
        /// Name of the value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = global::Newtonsoft.Json.Required.Always, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.String Name { get; set; } = "";

        /// <summary>
        /// Target value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "nominal", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Single? Nominal { get; set; }

        /// <summary>
        /// Preferred shape of the array.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "shape", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Collections.Generic.List<global::System.Int32> Shape { get; set; } = new global::System.Collections.Generic.List<global::System.Int32>();

        /// <summary>
        /// Float32 values held by this instance.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "value", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Collections.Generic.List<global::System.Single> Value { get; set; } = new global::System.Collections.Generic.List<global::System.Single>();

        /// <summary>
        /// Clone self  
        /// </summary>
        public virtual object Clone()
        {
            return new SdcFloat32s
            {
                Value = this.Value.ToList(),
                Nominal = this.Nominal,
                Min = this.Min,
                Max = this.Max,
                Shape = this.Shape.ToList(),
                Name = this.Name,
            };
        }
        /// <summary>
        ///  Float32s-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcFloat32s
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::System.ComponentModel.TypeConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcFloat32s__Ref>))]
    [global::Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcFloat32s__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        ///  <summary>
        ///  The string "FLOAT32S"
        ///  </summary>
        public const string Knuckle = "FLOAT32S";

        public static explicit operator SdcFloat32s__Ref(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref source)
        {
            return new SdcFloat32s__Ref(source.AsString);
        }

        public static implicit operator global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(SdcFloat32s__Ref source)
        {
            return new global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcFloat32s__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            return new SdcFloat32s__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFloat32s__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

        public SdcFloat32s__Ref(string value)
        {
            this.AsString = value.Contains(":") ? value : ("FLOAT32S:" + value);
        }

        public SdcFloat32s__Ref(System.Guid source)
        {
            this.AsString = "FLOAT32S:" + source.ToString();
        }

        public SdcFloat32s__Ref() : this(System.Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        public string GuidString => this.AsString.Split(':').Last();

        public override string ToString()  => this.AsString;


        public static Boolean operator ==(SdcFloat32s__Ref lhs, SdcFloat32s__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcFloat32s__Ref lhs, SdcFloat32s__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public Boolean Equals(SdcFloat32s__Ref other) => this.GuidString == other.GuidString;
        public override Boolean Equals(object obj) => obj switch
        {
            SdcFloat32s__Ref other => this.Equals(other),
            _ => false,
        };
        public override int GetHashCode() => this.GuidString.GetHashCode();
        /// <summary>
        /// A static representation of the Empty Guid
        /// </summary>
        public static SdcFloat32s__Ref Empty = new SdcFloat32s__Ref(System.Guid.Empty);

        public static readonly System.Type TypeReferredTo = typeof(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcFloat32s);
    } // SdcFloat32s__Ref
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::System.ComponentModel.TypeConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcFloat32__Ref>))]
    [global::Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcFloat32__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        ///  <summary>
        ///  The string "FLOAT32"
        ///  </summary>
        public const string Knuckle = "FLOAT32";

        public static explicit operator SdcFloat32__Ref(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref source)
        {
            return new SdcFloat32__Ref(source.AsString);
        }

        public static implicit operator global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(SdcFloat32__Ref source)
        {
            return new global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcFloat32__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            return new SdcFloat32__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFloat32__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

        public SdcFloat32__Ref(string value)
        {
            this.AsString = value.Contains(":") ? value : ("FLOAT32:" + value);
        }

        public SdcFloat32__Ref(System.Guid source)
        {
            this.AsString = "FLOAT32:" + source.ToString();
        }

        public SdcFloat32__Ref() : this(System.Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        public string GuidString => this.AsString.Split(':').Last();

        public override string ToString()  => this.AsString;


        public static Boolean operator ==(SdcFloat32__Ref lhs, SdcFloat32__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcFloat32__Ref lhs, SdcFloat32__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public Boolean Equals(SdcFloat32__Ref other) => this.GuidString == other.GuidString;
        public override Boolean Equals(object obj) => obj switch
        {
            SdcFloat32__Ref other => this.Equals(other),
            _ => false,
        };
        public override int GetHashCode() => this.GuidString.GetHashCode();
        /// <summary>
        /// A static representation of the Empty Guid
        /// </summary>
        public static SdcFloat32__Ref Empty = new SdcFloat32__Ref(System.Guid.Empty);

        public static readonly System.Type TypeReferredTo = typeof(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcFloat32);
    } // SdcFloat32__Ref
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::Newtonsoft.Json.JsonObject]
    public class SdcFloat64 : global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcFloat64, global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract, global::BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, global::System.ICloneable
    {
        /// <summary>
        ///  Float64-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ds:Float64-1.0.0";

        /// <summary>
        ///  Float64
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Float64";

        /// <summary>
        /// Maximum value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "max", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Double? Max { get; set; }

        /// <summary>
        /// Minimum value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "min", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Double? Min { get; set; }

        /// <summary>
        /// Name of the value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = global::Newtonsoft.Json.Required.Always, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.String Name { get; set; } = "";

        /// <summary>
        /// Target value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "nominal", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Double? Nominal { get; set; }

        /// <summary>
        /// Value held by this instance.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "value", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Double? Value { get; set; }

        /// <summary>
        /// Clone self  
        /// </summary>
        public virtual object Clone()
        {
            return new SdcFloat64
            {
                Value = this.Value,
                Nominal = this.Nominal,
                Min = this.Min,
                Max = this.Max,
                Name = this.Name,
            };
        }
        /// <summary>
        ///  Float64-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcFloat64
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::Newtonsoft.Json.JsonObject]
    public class SdcFloat64s : global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcFloat64s, global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract, global::BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, global::System.ICloneable
    {
        /// <summary>
        ///  Float64s-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ds:Float64s-1.0.0";

        /// <summary>
        ///  Float64s
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Float64s";

        /// <summary>
        /// Maximum value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "max", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Double? Max { get; set; }

        /// <summary>
        /// Minimum value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "min", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Double? Min { get; set; }

        /// <summary>
        /// Name of the value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = global::Newtonsoft.Json.Required.Always, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.String Name { get; set; } = "";

        /// <summary>
        /// Target value
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "nominal", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Double? Nominal { get; set; }

        /// <summary>
        /// Preferred shape of the array.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "shape", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Collections.Generic.List<global::System.Int32> Shape { get; set; } = new global::System.Collections.Generic.List<global::System.Int32>();

        /// <summary>
        /// Float64 values held by this instance.
        /// </summary>
        [global::Newtonsoft.Json.JsonProperty(PropertyName = "value", NullValueHandling = global::Newtonsoft.Json.NullValueHandling.Ignore, DefaultValueHandling = global::Newtonsoft.Json.DefaultValueHandling.Include)]
        public global::System.Collections.Generic.List<global::System.Double> Value { get; set; } = new global::System.Collections.Generic.List<global::System.Double>();

        /// <summary>
        /// Clone self  
        /// </summary>
        public virtual object Clone()
        {
            return new SdcFloat64s
            {
                Value = this.Value.ToList(),
                Nominal = this.Nominal,
                Min = this.Min,
                Max = this.Max,
                Shape = this.Shape.ToList(),
                Name = this.Name,
            };
        }
        /// <summary>
        ///  Float64s-1.0.0
        /// </summary>
        [global::Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcFloat64s
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
    [global::System.ComponentModel.TypeConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcFloat64s__Ref>))]
    [global::Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcFloat64s__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        ///  <summary>
        ///  The string "FLOAT64S"
        ///  </summary>
        public const string Knuckle = "FLOAT64S";

        public static explicit operator SdcFloat64s__Ref(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref source)
        {
            return new SdcFloat64s__Ref(source.AsString);
        }

        public static implicit operator global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(SdcFloat64s__Ref source)
        {
            return new global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcFloat64s__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            return new SdcFloat64s__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFloat64s__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

        public SdcFloat64s__Ref(string value)
        {
            this.AsString = value.Contains(":") ? value : ("FLOAT64S:" + value);
        }

        public SdcFloat64s__Ref(System.Guid source)
        {
            this.AsString = "FLOAT64S:" + source.ToString();
        }

        public SdcFloat64s__Ref() : this(System.Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        public string GuidString => this.AsString.Split(':').Last();

        public override string ToString()  => this.AsString;


        public static Boolean operator ==(SdcFloat64s__Ref lhs, SdcFloat64s__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcFloat64s__Ref lhs, SdcFloat64s__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public Boolean Equals(SdcFloat64s__Ref other) => this.GuidString == other.GuidString;
        public override Boolean Equals(object obj) => obj switch
        {
            SdcFloat64s__Ref other => this.Equals(other),
            _ => false,
        };
        public override int GetHashCode() => this.GuidString.GetHashCode();
        /// <summary>
        /// A static representation of the Empty Guid
        /// </summary>
        public static SdcFloat64s__Ref Empty = new SdcFloat64s__Ref(System.Guid.Empty);

        public static readonly System.Type TypeReferredTo = typeof(global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0.SdcFloat64s);
    } // SdcFloat64s__Ref
} // global::BelleZa.SdcSchema.lanrefen.ds.v1_0_0

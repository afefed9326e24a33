/*
 * Defines six reference structs and five JSON-mapped data classes for a scene graph: asset, camera
 * and geometry nodes, a camera, a business-entity property and a global render state. Each
 * reference struct wraps a single string of the form PREFIX:id, built from a Guid or from a
 * string. Equality and hashing use only the text after the last colon. The structs convert
 * implicitly to more general reference types and explicitly back, passing the string through
 * unchecked. The classes carry Newtonsoft.Json attributes that make most keys required, and each
 * has a Clone method; some nested objects are deep-cloned, while lists and dictionaries are copied
 * with their elements or values shared.
 */
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0;

using global::System;
using global::System.Collections.Generic;
using global::System.ComponentModel;
using global::System.Linq;
using global::System.Text.RegularExpressions;
using global::Newtonsoft.Json;

/// <summary>
/// Distinguished references to items stored in base.
/// </summary>

#region SdcAssetNode__Ref
/// <summary>
/// A strongly-typed, distinguished reference to an instance of type SdcAssetNode.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAssetNode__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcAssetNode__Ref : lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// The prefix is added only by the Guid constructor and by the string constructor when its
    /// input has no colon; for example, new SdcAssetNode__Ref(g) stores "ASSETNODE:" followed by
    /// the 36-character hyphenated lower-case form of g.
    /// </summary>
    public const string Knuckle = "ASSETNODE";

    /// <summary>
    /// Explicit conversions run the source's AsString through the string constructor with no prefix
    /// check, so any source converts; a source string that already holds a colon keeps its own
    /// prefix rather than gaining ASSETNODE.
    /// </summary>
    public static explicit operator SdcAssetNode__Ref(SdcModelNode__Ref source) => new SdcAssetNode__Ref(source.AsString);
    /// <summary>
    /// Implicit conversions build the target from the same string, so no text is lost going from
    /// this reference to SdcModelNode__Ref, SdcNode__Ref or Sdc__Ref.
    /// </summary>
    public static implicit operator SdcModelNode__Ref(SdcAssetNode__Ref source) => new SdcModelNode__Ref(source.AsString);

    public static explicit operator SdcAssetNode__Ref(SdcNode__Ref source) => new SdcAssetNode__Ref(source.AsString);
    public static implicit operator SdcNode__Ref(SdcAssetNode__Ref source) => new SdcNode__Ref(source.AsString);

    public static explicit operator SdcAssetNode__Ref(lanrefen.generated.Sdc__Ref source) => new SdcAssetNode__Ref(source.AsString);
    public static implicit operator lanrefen.generated.Sdc__Ref(SdcAssetNode__Ref source) => new lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// A null value throws NullReferenceException at Contains. With a colon the text is stored
    /// verbatim, so "X:abc" stays "X:abc"; without one, "abc" becomes "ASSETNODE:abc". The id is
    /// not checked to be a GUID.
    /// </summary>
    public SdcAssetNode__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"{Knuckle}:{value}";
        }
    }
    /// <summary>
    /// Guid.ToString() writes the default hyphenated lower-case format, which GuidString later
    /// returns unchanged.
    /// </summary>
    public SdcAssetNode__Ref(Guid source) {
        AsString = $"{Knuckle}:{source.ToString()}";
    }
    /// <summary>
    /// Each call makes a new random Guid. default(SdcAssetNode__Ref) and new array elements skip
    /// this constructor and leave AsString null, so GuidString, equality and GetHashCode then throw
    /// NullReferenceException.
    /// </summary>
    public SdcAssetNode__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    
    /// <summary>
    /// Parses the last segment, so Guid.Parse throws FormatException for a reference built from a
    /// non-GUID string such as "abc".
    /// </summary>
    [JsonIgnore()]
    public Guid AsGuid => Guid.Parse(this.GuidString);

    /// <summary>
    /// Text after the last colon, or the whole string when there is none: "A:B:C" gives "C", and
    /// "ASSETNODE:abc" gives "abc".
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() {
        return AsString;
    }

    /// <summary>
    /// Only GuidString is compared, ordinally and case-sensitively. "ASSETNODE:abc" equals
    /// "OTHER:abc", but a string holding upper-case hex does not equal the same Guid passed to the
    /// Guid constructor, which writes lower case.
    /// </summary>
    public static bool operator ==(SdcAssetNode__Ref lhs, SdcAssetNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcAssetNode__Ref lhs, SdcAssetNode__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcAssetNode__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) {
        return obj is SdcAssetNode__Ref t && Equals(t);
    }

    /// <summary>
    /// Hashing the same GuidString that equality compares keeps equal references in the same hash
    /// bucket.
    /// </summary>
    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

    /// <summary>
    /// Built from Guid.Empty once, when the type is first initialized.
    /// </summary>
    public static SdcAssetNode__Ref Empty = new SdcAssetNode__Ref(Guid.Empty);
    /// <summary>
    /// Lets code that holds only the reference find the class it points to.
    /// </summary>
    public static readonly Type TypeReferredTo = typeof(SdcAssetNode);
}
#endregion

/// <summary>
/// Distinguished references to items stored in base.
/// </summary>

#region SdcBusinessEntityProperty__Ref
/// <summary>
/// A strongly-typed, distinguished reference to an instance of type SdcBusinessEntityProperty.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcBusinessEntityProperty__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcBusinessEntityProperty__Ref : lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// Used by the Guid constructor and for colon-free strings: "p1" becomes
    /// "BUSINESSENTITYPROPERTY:p1".
    /// </summary>
    public const string Knuckle = "BUSINESSENTITYPROPERTY";

    /// <summary>
    /// This reference converts only to and from SdcProperty__Ref and Sdc__Ref; the explicit
    /// direction accepts any string and does not check the prefix.
    /// </summary>
    public static explicit operator SdcBusinessEntityProperty__Ref(SdcProperty__Ref source) => new SdcBusinessEntityProperty__Ref(source.AsString);
    public static implicit operator SdcProperty__Ref(SdcBusinessEntityProperty__Ref source) => new SdcProperty__Ref(source.AsString);

    public static explicit operator SdcBusinessEntityProperty__Ref(lanrefen.generated.Sdc__Ref source) => new SdcBusinessEntityProperty__Ref(source.AsString);
    public static implicit operator lanrefen.generated.Sdc__Ref(SdcBusinessEntityProperty__Ref source) => new lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// Same rules as the other references: a null value throws, a colon keeps the text as given,
    /// and otherwise the prefix is added.
    /// </summary>
    public SdcBusinessEntityProperty__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"{Knuckle}:{value}";
        }
    }
    public SdcBusinessEntityProperty__Ref(Guid source) {
        AsString = $"{Knuckle}:{source.ToString()}";
    }
    /// <summary>
    /// Each call gets a fresh random Guid; a default struct value has a null AsString.
    /// </summary>
    public SdcBusinessEntityProperty__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    
    [JsonIgnore()]
    public Guid AsGuid => Guid.Parse(this.GuidString);

    /// <summary>
    /// Equality, hashing and AsGuid all rest on this last segment.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() {
        return AsString;
    }

    /// <summary>
    /// Two references with different prefixes but the same last segment compare equal.
    /// </summary>
    public static bool operator ==(SdcBusinessEntityProperty__Ref lhs, SdcBusinessEntityProperty__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcBusinessEntityProperty__Ref lhs, SdcBusinessEntityProperty__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcBusinessEntityProperty__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) {
        return obj is SdcBusinessEntityProperty__Ref t && Equals(t);
    }

    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

    /// <summary>
    /// Set once at type initialization from Guid.Empty.
    /// </summary>
    public static SdcBusinessEntityProperty__Ref Empty = new SdcBusinessEntityProperty__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcBusinessEntityProperty);
}
#endregion

/// <summary>
/// Distinguished references to items stored in base.
/// </summary>

#region SdcCameraNode__Ref
/// <summary>
/// A strongly-typed, distinguished reference to an instance of type SdcCameraNode.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCameraNode__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcCameraNode__Ref : lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// Added to colon-free strings and to Guid-built values, for example "CAMERANODE:" plus the
    /// Guid text.
    /// </summary>
    public const string Knuckle = "CAMERANODE";

    /// <summary>
    /// Converts to and from SdcNode__Ref and Sdc__Ref, with no prefix check when narrowing.
    /// </summary>
    public static explicit operator SdcCameraNode__Ref(SdcNode__Ref source) => new SdcCameraNode__Ref(source.AsString);
    public static implicit operator SdcNode__Ref(SdcCameraNode__Ref source) => new SdcNode__Ref(source.AsString);

    public static explicit operator SdcCameraNode__Ref(lanrefen.generated.Sdc__Ref source) => new SdcCameraNode__Ref(source.AsString);
    public static implicit operator lanrefen.generated.Sdc__Ref(SdcCameraNode__Ref source) => new lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// A null value throws NullReferenceException; any colon means the string is stored unchanged.
    /// </summary>
    public SdcCameraNode__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"{Knuckle}:{value}";
        }
    }
    public SdcCameraNode__Ref(Guid source) {
        AsString = $"{Knuckle}:{source.ToString()}";
    }
    public SdcCameraNode__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    
    [JsonIgnore()]
    public Guid AsGuid => Guid.Parse(this.GuidString);

    /// <summary>
    /// For "CAMERANODE:abc" this yields "abc".
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() {
        return AsString;
    }

    /// <summary>
    /// The prefix is ignored here, so this compares only the id part.
    /// </summary>
    public static bool operator ==(SdcCameraNode__Ref lhs, SdcCameraNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcCameraNode__Ref lhs, SdcCameraNode__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcCameraNode__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) {
        return obj is SdcCameraNode__Ref t && Equals(t);
    }

    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

    public static SdcCameraNode__Ref Empty = new SdcCameraNode__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcCameraNode);
}
#endregion

/// <summary>
/// Distinguished references to items stored in base.
/// </summary>

#region SdcCamera__Ref
/// <summary>
/// A strongly-typed, distinguished reference to an instance of type SdcCamera.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCamera__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcCamera__Ref : lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// Prefix for references built from a Guid or a colon-free string.
    /// </summary>
    public const string Knuckle = "CAMERA";

    /// <summary>
    /// Converts only to and from the general Sdc__Ref; the explicit direction keeps any
    /// colon-bearing prefix of the source.
    /// </summary>
    public static explicit operator SdcCamera__Ref(lanrefen.generated.Sdc__Ref source) => new SdcCamera__Ref(source.AsString);
    public static implicit operator lanrefen.generated.Sdc__Ref(SdcCamera__Ref source) => new lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// Null input throws; colon-free input gets the CAMERA prefix.
    /// </summary>
    public SdcCamera__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"{Knuckle}:{value}";
        }
    }
    public SdcCamera__Ref(Guid source) {
        AsString = $"{Knuckle}:{source.ToString()}";
    }
    public SdcCamera__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    
    [JsonIgnore()]
    public Guid AsGuid => Guid.Parse(this.GuidString);

    /// <summary>
    /// Text after the last colon; AsGuid parses it and fails if it is not a GUID.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() {
        return AsString;
    }

    public static bool operator ==(SdcCamera__Ref lhs, SdcCamera__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcCamera__Ref lhs, SdcCamera__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcCamera__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) {
        return obj is SdcCamera__Ref t && Equals(t);
    }

    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

    public static SdcCamera__Ref Empty = new SdcCamera__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcCamera);
}
#endregion

/// <summary>
/// Distinguished references to items stored in base.
/// </summary>

#region SdcGeometryNode__Ref
/// <summary>
/// A strongly-typed, distinguished reference to an instance of type SdcGeometryNode.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcGeometryNode__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcGeometryNode__Ref : lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// Prefix for references built from a Guid or a colon-free string.
    /// </summary>
    public const string Knuckle = "GEOMETRYNODE";

    /// <summary>
    /// Converts to and from SdcNode__Ref and Sdc__Ref by copying the string through the string
    /// constructor.
    /// </summary>
    public static explicit operator SdcGeometryNode__Ref(SdcNode__Ref source) => new SdcGeometryNode__Ref(source.AsString);
    public static implicit operator SdcNode__Ref(SdcGeometryNode__Ref source) => new SdcNode__Ref(source.AsString);

    public static explicit operator SdcGeometryNode__Ref(lanrefen.generated.Sdc__Ref source) => new SdcGeometryNode__Ref(source.AsString);
    public static implicit operator lanrefen.generated.Sdc__Ref(SdcGeometryNode__Ref source) => new lanrefen.generated.Sdc__Ref(source.AsString);

    public SdcGeometryNode__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"{Knuckle}:{value}";
        }
    }
    public SdcGeometryNode__Ref(Guid source) {
        AsString = $"{Knuckle}:{source.ToString()}";
    }
    public SdcGeometryNode__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    
    [JsonIgnore()]
    public Guid AsGuid => Guid.Parse(this.GuidString);

    /// <summary>
    /// Last colon-separated segment; equality and hashing depend on it.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() {
        return AsString;
    }

    public static bool operator ==(SdcGeometryNode__Ref lhs, SdcGeometryNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcGeometryNode__Ref lhs, SdcGeometryNode__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcGeometryNode__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) {
        return obj is SdcGeometryNode__Ref t && Equals(t);
    }

    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

    public static SdcGeometryNode__Ref Empty = new SdcGeometryNode__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcGeometryNode);
}
#endregion

/// <summary>
/// Distinguished references to items stored in base.
/// </summary>

#region SdcGlobalModelState__Ref
/// <summary>
/// A strongly-typed, distinguished reference to an instance of type SdcGlobalModelState.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcGlobalModelState__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcGlobalModelState__Ref : lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// Prefix for references built from a Guid or a colon-free string.
    /// </summary>
    public const string Knuckle = "GLOBALMODELSTATE";

    /// <summary>
    /// Converts only to and from Sdc__Ref, unchecked in both directions.
    /// </summary>
    public static explicit operator SdcGlobalModelState__Ref(lanrefen.generated.Sdc__Ref source) => new SdcGlobalModelState__Ref(source.AsString);
    public static implicit operator lanrefen.generated.Sdc__Ref(SdcGlobalModelState__Ref source) => new lanrefen.generated.Sdc__Ref(source.AsString);

    public SdcGlobalModelState__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"{Knuckle}:{value}";
        }
    }
    public SdcGlobalModelState__Ref(Guid source) {
        AsString = $"{Knuckle}:{source.ToString()}";
    }
    public SdcGlobalModelState__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    
    [JsonIgnore()]
    public Guid AsGuid => Guid.Parse(this.GuidString);

    /// <summary>
    /// For "GLOBALMODELSTATE:abc" this gives "abc", which is compared ordinally by == and Equals.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() {
        return AsString;
    }

    public static bool operator ==(SdcGlobalModelState__Ref lhs, SdcGlobalModelState__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcGlobalModelState__Ref lhs, SdcGlobalModelState__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcGlobalModelState__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) {
        return obj is SdcGlobalModelState__Ref t && Equals(t);
    }

    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

    public static SdcGlobalModelState__Ref Empty = new SdcGlobalModelState__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcGlobalModelState);
}
#endregion

#region SdcAssetNode
/// <summary>
/// Scene node whose asset is a plain string; children and properties are held as lists of
/// references, not as nested objects.
/// </summary>
[JsonObject()]
public class SdcAssetNode : ISdcAssetNode
{
    /// <summary>
    /// Asset and Name are strings and are shared. The Children and Properties lists are copied into
    /// new lists, so editing one node's list does not affect the other's. A null list from JSON
    /// stays null.
    /// </summary>
    public virtual object Clone() => new SdcAssetNode() {
        Asset = this.Asset,
        Name = this.Name,
        Children = this.Children?.ToList(),
        Properties = this.Properties?.ToList()
    };

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public string SdcJsonType => SdcStaticJsonType;

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public const string SdcStaticJsonType = "lanrefen.sg:AssetNode-1.0.0";

    /// <summary>
    /// The bare type name.
    /// </summary>
    [JsonIgnore()]
    public const string SdcBareTypeName = "AssetNode";

    /// <summary>
    /// Required.Always makes deserialization throw when "asset" is missing or null; the
    /// empty-string default applies only to objects built in code.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "asset", Required = Newtonsoft.Json.Required.Always)]
    public string Asset { get; set; } = "";

    /// <summary>
    /// Also required and non-null in JSON.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = Newtonsoft.Json.Required.Always)]
    public string Name { get; set; } = "";

    /// <summary>
    /// With NullValueHandling.Include, a JSON null overwrites the default empty list with null, and
    /// Clone then copies the null.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "children", NullValueHandling=Newtonsoft.Json.NullValueHandling.Include)]
    public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();

    /// <summary>
    /// Follows the same null handling as Children. The list holds reference structs, so the list
    /// Clone makes holds copies of them, not shared objects.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "properties", NullValueHandling=Newtonsoft.Json.NullValueHandling.Include)]
    public List<SdcProperty__Ref> Properties { get; set; } = new List<SdcProperty__Ref>();

}
#endregion

#region SdcBusinessEntityProperty
/// <summary>
/// Property attached to a business entity through a typed reference from the prd namespace.
/// </summary>
[JsonObject()]
public class SdcBusinessEntityProperty : ISdcBusinessEntityProperty
{
    /// <summary>
    /// Both fields hold a readonly struct and a string, so this field-by-field copy leaves nothing
    /// mutable shared.
    /// </summary>
    public virtual object Clone() => new SdcBusinessEntityProperty() {
        Attachment = this.Attachment,
        Name = this.Name
    };

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public string SdcJsonType => SdcStaticJsonType;

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public const string SdcStaticJsonType = "lanrefen.sg:BusinessEntityProperty-1.0.0";

    /// <summary>
    /// The bare type name.
    /// </summary>
    [JsonIgnore()]
    public const string SdcBareTypeName = "BusinessEntityProperty";

    /// <summary>
    /// Holds the Empty reference until set; JSON must supply "attachment".
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "attachment", Required = Newtonsoft.Json.Required.Always)]
    public lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref Attachment { get; set; } = lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref.Empty;

    [Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = Newtonsoft.Json.Required.Always)]
    public string Name { get; set; } = "";

}
#endregion

#region SdcCameraNode
/// <summary>
/// Unlike SdcAssetNode, this node holds its camera as an inline object rather than a string.
/// </summary>
[JsonObject()]
public class SdcCameraNode : ISdcCameraNode
{
    /// <summary>
    /// Camera is deep-copied through its own Clone and cast back to ISdcCamera, so the copy's
    /// camera can be edited alone; a null Camera throws NullReferenceException here, while the
    /// lists are null-checked.
    /// </summary>
    public virtual object Clone() => new SdcCameraNode() {
        Camera = (ISdcCamera)this.Camera.Clone(),
        Name = this.Name,
        Children = this.Children?.ToList(),
        Properties = this.Properties?.ToList()
    };

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public string SdcJsonType => SdcStaticJsonType;

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public const string SdcStaticJsonType = "lanrefen.sg:CameraNode-1.0.0";

    /// <summary>
    /// The bare type name.
    /// </summary>
    [JsonIgnore()]
    public const string SdcBareTypeName = "CameraNode";

    /// <summary>
    /// Typed as the interface, with a new SdcCamera as the default for objects built in code; JSON
    /// must supply "camera".
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "camera", Required = Newtonsoft.Json.Required.Always)]
    public ISdcCamera Camera { get; set; } = new SdcCamera();

    [Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = Newtonsoft.Json.Required.Always)]
    public string Name { get; set; } = "";

    [Newtonsoft.Json.JsonProperty(PropertyName = "children", NullValueHandling=Newtonsoft.Json.NullValueHandling.Include)]
    public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();

    [Newtonsoft.Json.JsonProperty(PropertyName = "properties", NullValueHandling=Newtonsoft.Json.NullValueHandling.Include)]
    public List<SdcProperty__Ref> Properties { get; set; } = new List<SdcProperty__Ref>();

}
#endregion

#region SdcCamera
/// <summary>
/// Camera defined by position, look-at and up vectors plus projection settings.
/// </summary>
[JsonObject()]
public class SdcCamera : ISdcCamera
{
    /// <summary>
    /// Each vector is cloned and cast back to ISdcVector3, so moving the copy's Position leaves the
    /// original alone; a null vector makes Clone throw.
    /// </summary>
    public virtual object Clone() => new SdcCamera() {
        Position = (lanrefen.mt.v1_0_0.ISdcVector3)this.Position.Clone(),
        LookAt = (lanrefen.mt.v1_0_0.ISdcVector3)this.LookAt.Clone(),
        Up = (lanrefen.mt.v1_0_0.ISdcVector3)this.Up.Clone(),
        Fov = this.Fov,
        Perspective = this.Perspective,
        NearClipPlane = this.NearClipPlane,
        FarClipPlane = this.FarClipPlane,
        TargetSize = this.TargetSize
    };

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public string SdcJsonType => SdcStaticJsonType;

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public const string SdcStaticJsonType = "lanrefen.sg:Camera-1.0.0";

    /// <summary>
    /// The bare type name.
    /// </summary>
    [JsonIgnore()]
    public const string SdcBareTypeName = "Camera";

    /// <summary>
    /// Required in JSON; the default new vector applies only to objects built in code.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "position", Required = Newtonsoft.Json.Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();

    [Newtonsoft.Json.JsonProperty(PropertyName = "lookAt", Required = Newtonsoft.Json.Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 LookAt { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();

    [Newtonsoft.Json.JsonProperty(PropertyName = "up", Required = Newtonsoft.Json.Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 Up { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();

    /// <summary>
    /// Required in JSON and 0 until set; no range is checked.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "fov", Required = Newtonsoft.Json.Required.Always)]
    public double Fov { get; set; }

    /// <summary>
    /// Required in JSON; false until set.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "perspective", Required = Newtonsoft.Json.Required.Always)]
    public bool Perspective { get; set; }

    /// <summary>
    /// No check here that NearClipPlane is below FarClipPlane.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "nearClipPlane", Required = Newtonsoft.Json.Required.Always)]
    public double NearClipPlane { get; set; }

    [Newtonsoft.Json.JsonProperty(PropertyName = "farClipPlane", Required = Newtonsoft.Json.Required.Always)]
    public double FarClipPlane { get; set; }

    /// <summary>
    /// Required in JSON and 0 until set.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "targetSize", Required = Newtonsoft.Json.Required.Always)]
    public double TargetSize { get; set; }

}
#endregion

#region SdcGeometryNode
/// <summary>
/// Scene node that carries a string-keyed map of geometry objects.
/// </summary>
[JsonObject()]
public class SdcGeometryNode : ISdcGeometryNode
{
    /// <summary>
    /// ToDictionary gives a new map with the same keys, but the geometry objects themselves are
    /// shared, so editing one through the copy changes the original. The new map uses the default
    /// string comparer, and a null Geometry makes ToDictionary throw ArgumentNullException.
    /// </summary>
    public virtual object Clone() => new SdcGeometryNode() {
        Geometry = this.Geometry.ToDictionary(entry => entry.Key, entry => entry.Value),
        Name = this.Name,
        Children = this.Children?.ToList(),
        Properties = this.Properties?.ToList()
    };

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public string SdcJsonType => SdcStaticJsonType;

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public const string SdcStaticJsonType = "lanrefen.sg:GeometryNode-1.0.0";

    /// <summary>
    /// The bare type name.
    /// </summary>
    [JsonIgnore()]
    public const string SdcBareTypeName = "GeometryNode";

    /// <summary>
    /// Not required: when "geometry" is absent the empty default dictionary is kept.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "geometry")]
    public Dictionary<string, lanrefen.mg.v1_0_0.ISdcGeometry> Geometry { get; set; } = new Dictionary<string, lanrefen.mg.v1_0_0.ISdcGeometry>();

    [Newtonsoft.Json.JsonProperty(PropertyName = "name", Required = Newtonsoft.Json.Required.Always)]
    public string Name { get; set; } = "";

    [Newtonsoft.Json.JsonProperty(PropertyName = "children", NullValueHandling=Newtonsoft.Json.NullValueHandling.Include)]
    public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();

    [Newtonsoft.Json.JsonProperty(PropertyName = "properties", NullValueHandling=Newtonsoft.Json.NullValueHandling.Include)]
    public List<SdcProperty__Ref> Properties { get; set; } = new List<SdcProperty__Ref>();

}
#endregion

#region SdcGlobalModelState
/// <summary>
/// Model-wide rendering flags and mode.
/// </summary>
[JsonObject()]
public class SdcGlobalModelState : ISdcGlobalModelState
{
    /// <summary>
    /// All three fields are value types, so the copy is fully independent.
    /// </summary>
    public virtual object Clone() => new SdcGlobalModelState() {
        RenderMode = this.RenderMode,
        Transparency = this.Transparency,
        DoubleSidedRendering = this.DoubleSidedRendering
    };

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public string SdcJsonType => SdcStaticJsonType;

    /// <summary>
    /// The Synchronous Data Collection JSON data type.
    /// </summary>
    [JsonIgnore()]
    public const string SdcStaticJsonType = "lanrefen.sg:GlobalModelState-1.0.0";

    /// <summary>
    /// The bare type name.
    /// </summary>
    [JsonIgnore()]
    public const string SdcBareTypeName = "GlobalModelState";

    /// <summary>
    /// Optional. An absent key leaves the Mesh default, while an explicit JSON null stores null, so
    /// readers must handle a null RenderMode.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "renderMode")]
    public SdcEnum_RenderMode__SdcGlobalModelState? RenderMode { get; set; } = SdcEnum_RenderMode__SdcGlobalModelState.Mesh;

    /// <summary>
    /// Required in JSON; false until set.
    /// </summary>
    [Newtonsoft.Json.JsonProperty(PropertyName = "transparency", Required = Newtonsoft.Json.Required.Always)]
    public bool Transparency { get; set; }

    [Newtonsoft.Json.JsonProperty(PropertyName = "doubleSidedRendering", Required = Newtonsoft.Json.Required.Always)]
    public bool DoubleSidedRendering { get; set; }

}
#endregion

/*
 * Declares file-system schema records: a file system holding a description and a root directory, a
 * text file and a URL file. It also declares the reference structs that point at them. FileText
 * and FileURL references widen implicitly to SdcFile__Ref, to SdcDescriptor__Ref and to Sdc__Ref,
 * and narrow back only explicitly. Every conversion rebuilds the target from AsString, and the
 * shown constructors keep any string that already has a colon, so a reference keeps the prefix it
 * was first given while equality compares only the id after the last colon. Each record's Clone
 * copies plain fields, gives the copy new reference lists, and clones nested date and directory
 * objects through their own Clone.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using Newtonsoft.Json;
using System.ComponentModel;
namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
[JsonObject]
public class SdcFileSystem : ISdcFileSystem
{
    /// <summary>
    /// Newtonsoft rejects JSON in which "description" is absent or null. The empty-string default
    /// only covers objects built in code.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("description", Required=Newtonsoft.Json.Required.Always)]
    public string Description { get; set; } = "";
    /// <summary>
    /// The default SdcDirectory keeps Root non-null for new instances. Clone depends on that,
    /// because it calls Root.Clone directly.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("root", Required=Newtonsoft.Json.Required.Always)]
    public ISdcDirectory Root { get; set; } = new SdcDirectory();

    /// <summary>
    /// The new Root is whatever the directory's own Clone returns, cast back to ISdcDirectory. The
    /// cast throws InvalidCastException if that object does not implement the interface.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcFileSystem() {
            Description = Description,
            Root = (ISdcDirectory) Root.Clone()
        };
    }

    [JsonIgnore]
    public string SdcJsonType { get => SdcStaticJsonType; }
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.fs:FileSystem-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "FileSystem";
}
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcFileSystem__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFileSystem__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// Prefix added when a bare id is given, so "abc" becomes "FILESYSTEM:abc".
    /// </summary>
    public const string Knuckle = "FILESYSTEM";

    /// <summary>
    /// This reference converts only to and from Sdc__Ref. It has no link to SdcFile__Ref or
    /// SdcDescriptor__Ref.
    /// </summary>
    public static explicit operator SdcFileSystem__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcFileSystem__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFileSystem__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    public SdcFileSystem__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        AsString = "FILESYSTEM" + ":" + value;
    }
    public SdcFileSystem__Ref(System.Guid source) => AsString = "FILESYSTEM" + ":" + source.ToString();
    public SdcFileSystem__Ref() : this(System.Guid.NewGuid()) { }
	public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnore]
    public System.Guid AsGuid { get => System.Guid.Parse(GuidString); }
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    /// <summary>
    /// Compares ids as text, so two references with the same GUID written in different letter case
    /// are unequal.
    /// </summary>
    public static bool operator ==(SdcFileSystem__Ref lhs, SdcFileSystem__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcFileSystem__Ref lhs, SdcFileSystem__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcFileSystem__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object obj)
    {
        if (obj is SdcFileSystem__Ref other) return Equals(other);
        return false;
    }
    public override int GetHashCode() => GuidString.GetHashCode();
    public static SdcFileSystem__Ref Empty = new SdcFileSystem__Ref(System.Guid.Empty);
    public static readonly System.Type TypeReferredTo = typeof(SdcFileSystem);
}
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
[JsonObject]
public class SdcFileText : ISdcFileText
{
    /// <summary>
    /// Required.Always applies, so JSON must supply "contents", even if only as an empty string.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("contents", Required=Newtonsoft.Json.Required.Always)]
    public string Contents { get; set; } = "";
    /// <summary>
    /// Elements are SdcFile__Ref, so FileText and FileURL references can be added through their
    /// implicit conversions. A null list is left out of JSON.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("references", NullValueHandling=NullValueHandling.Ignore)]
    public List<SdcFile__Ref> References { get; set; } = new List<SdcFile__Ref>();
    [Newtonsoft.Json.JsonProperty("mimeType", Required=Newtonsoft.Json.Required.Always)]
    public string MimeType { get; set; } = "";
    [Newtonsoft.Json.JsonProperty("createdBy", Required=Newtonsoft.Json.Required.Always)]
    public string CreatedBy { get; set; } = "";
    /// <summary>
    /// Defaults to a new SdcDateTime so that Clone can call Created.Clone on a freshly built
    /// object.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("created", Required=Newtonsoft.Json.Required.Always)]
    public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Created { get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();

    public virtual object Clone()
    {
        // IncludeBom and Encoding are copied too, though they are declared after this method.
        // References.ToList makes a new list whose struct elements are copied by value, so the
        // clone's list is independent.
        return new SdcFileText() {
            Contents = Contents,
            IncludeBom = IncludeBom,
            Encoding = Encoding,
            References = References.ToList(),
            MimeType = MimeType,
            CreatedBy = CreatedBy,
            Created = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime) Created.Clone()
        };
    }

    /// <summary>
    /// Because of Required.Always, JSON must state "includeBom" explicitly, even when it is false.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("includeBom", Required=Newtonsoft.Json.Required.Always)]
    public bool IncludeBom { get; set; }
    /// <summary>
    /// No Required setting is given, so JSON without "encoding" leaves the property at the enum's
    /// default value.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("encoding")]
    public SdcEnum_Encoding__SdcFileText Encoding { get; set; }

    [JsonIgnore]
    public string SdcJsonType { get => SdcStaticJsonType; }
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.fs:FileText-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "FileText";
}
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcFileText__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFileText__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "FILETEXT";

    /// <summary>
    /// Narrowing from SdcFile__Ref checks nothing: a file reference holding "FILEURL:x" becomes an
    /// SdcFileText__Ref whose AsString is still "FILEURL:x".
    /// </summary>
    public static explicit operator SdcFileText__Ref(SdcFile__Ref source) => new SdcFileText__Ref(source.AsString);
    public static implicit operator SdcFile__Ref(SdcFileText__Ref source) => new SdcFile__Ref(source.AsString);
    /// <summary>
    /// C# applies at most one user-defined conversion in a single implicit or explicit conversion.
    /// This direct pair is therefore what lets a FileText reference become an SdcDescriptor__Ref
    /// without passing through SdcFile__Ref.
    /// </summary>
    public static explicit operator SdcFileText__Ref(SdcDescriptor__Ref source) => new SdcFileText__Ref(source.AsString);
    public static implicit operator SdcDescriptor__Ref(SdcFileText__Ref source) => new SdcDescriptor__Ref(source.AsString);
    public static explicit operator SdcFileText__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcFileText__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFileText__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    /// <summary>
    /// For example, "abc" becomes "FILETEXT:abc", while "FILE:abc" is kept unchanged and still
    /// compares equal to it.
    /// </summary>
    public SdcFileText__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        AsString = "FILETEXT" + ":" + value;
    }
    public SdcFileText__Ref(System.Guid source) => AsString = "FILETEXT" + ":" + source.ToString();
    public SdcFileText__Ref() : this(System.Guid.NewGuid()) { }
	public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnore]
    public System.Guid AsGuid { get => System.Guid.Parse(GuidString); }
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    public static bool operator ==(SdcFileText__Ref lhs, SdcFileText__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcFileText__Ref lhs, SdcFileText__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcFileText__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object obj)
    {
        // Type test on the exact struct: a boxed SdcFile__Ref with the same id is not equal here,
        // though the two compare equal once converted to SdcFile__Ref.
        if (obj is SdcFileText__Ref other) return Equals(other);
        return false;
    }
    public override int GetHashCode() => GuidString.GetHashCode();
    public static SdcFileText__Ref Empty = new SdcFileText__Ref(System.Guid.Empty);
    /// <summary>
    /// Names the concrete SdcFileText class, so code resolving this reference expects that class
    /// rather than the ISdcFile interface.
    /// </summary>
    public static readonly System.Type TypeReferredTo = typeof(SdcFileText);
}
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
[JsonObject]
public class SdcFileURL : ISdcFileURL
{
    /// <summary>
    /// Url is required in JSON. The class stores the string as given and does not parse or check
    /// its format.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("url", Required=Newtonsoft.Json.Required.Always)]
    public string Url { get; set; } = "";
    [Newtonsoft.Json.JsonProperty("references", NullValueHandling=NullValueHandling.Ignore)]
    public List<SdcFile__Ref> References { get; set; } = new List<SdcFile__Ref>();
    [Newtonsoft.Json.JsonProperty("mimeType", Required=Newtonsoft.Json.Required.Always)]
    public string MimeType { get; set; } = "";
    [Newtonsoft.Json.JsonProperty("createdBy", Required=Newtonsoft.Json.Required.Always)]
    public string CreatedBy { get; set; } = "";
    [Newtonsoft.Json.JsonProperty("created", Required=Newtonsoft.Json.Required.Always)]
    public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Created { get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();

    /// <summary>
    /// Same copying rules as the text file: new References list, cloned Created, and strings shared
    /// as they are immutable.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcFileURL() {
            Url = Url,
            References = References.ToList(),
            MimeType = MimeType,
            CreatedBy = CreatedBy,
            Created = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime) Created.Clone()
        };
    }

    [JsonIgnore]
    public string SdcJsonType { get => SdcStaticJsonType; }
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.fs:FileURL-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "FileURL";
}
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcFileURL__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFileURL__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "FILEURL";

    /// <summary>
    /// Like the other narrowing operators, this keeps the source prefix, so an SdcFileURL__Ref may
    /// carry "FILETEXT:" text if it was converted from such a reference.
    /// </summary>
    public static explicit operator SdcFileURL__Ref(SdcFile__Ref source) => new SdcFileURL__Ref(source.AsString);
    public static implicit operator SdcFile__Ref(SdcFileURL__Ref source) => new SdcFile__Ref(source.AsString);
    public static explicit operator SdcFileURL__Ref(SdcDescriptor__Ref source) => new SdcFileURL__Ref(source.AsString);
    public static implicit operator SdcDescriptor__Ref(SdcFileURL__Ref source) => new SdcDescriptor__Ref(source.AsString);
    public static explicit operator SdcFileURL__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcFileURL__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFileURL__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    public SdcFileURL__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        // For example, "abc" becomes "FILEURL:abc".
        AsString = "FILEURL" + ":" + value;
    }
    public SdcFileURL__Ref(System.Guid source) => AsString = "FILEURL" + ":" + source.ToString();
    public SdcFileURL__Ref() : this(System.Guid.NewGuid()) { }
	public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnore]
    public System.Guid AsGuid { get => System.Guid.Parse(GuidString); }
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    public static bool operator ==(SdcFileURL__Ref lhs, SdcFileURL__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcFileURL__Ref lhs, SdcFileURL__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcFileURL__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object obj)
    {
        if (obj is SdcFileURL__Ref other) return Equals(other);
        return false;
    }
    public override int GetHashCode() => GuidString.GetHashCode();
    /// <summary>
    /// Built from Guid.Empty, so it equals any reference of this type whose id text is that same
    /// GUID.
    /// </summary>
    public static SdcFileURL__Ref Empty = new SdcFileURL__Ref(System.Guid.Empty);
    public static readonly System.Type TypeReferredTo = typeof(SdcFileURL);
}
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
// DO NOT INSTANTIATE THIS TYPE
// It exists to allow for inherited references.
[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcFile__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFile__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// The constructors below still accept a bare id and add this prefix, although the comment
    /// above the struct says not to create instances.
    /// </summary>
    public const string Knuckle = "FILE";

    /// <summary>
    /// SdcFile__Ref sits between the concrete file references and SdcDescriptor__Ref: it widens
    /// implicitly to the descriptor and narrows from it only explicitly.
    /// </summary>
    public static explicit operator SdcFile__Ref(SdcDescriptor__Ref source) => new SdcFile__Ref(source.AsString);
    public static implicit operator SdcDescriptor__Ref(SdcFile__Ref source) => new SdcDescriptor__Ref(source.AsString);
    public static explicit operator SdcFile__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcFile__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFile__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    public SdcFile__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        // For example, "abc" becomes "FILE:abc", while a converted "FILETEXT:abc" keeps its own
        // prefix.
        AsString = "FILE" + ":" + value;
    }
    public SdcFile__Ref(System.Guid source) => AsString = "FILE" + ":" + source.ToString();
    public SdcFile__Ref() : this(System.Guid.NewGuid()) { }
	public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnore]
    public System.Guid AsGuid { get => System.Guid.Parse(GuidString); }
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    public static bool operator ==(SdcFile__Ref lhs, SdcFile__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcFile__Ref lhs, SdcFile__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcFile__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object obj)
    {
        // Only an exact SdcFile__Ref matches. Convert a FileText or FileURL reference first to
        // compare it this way.
        if (obj is SdcFile__Ref other) return Equals(other);
        return false;
    }
    public override int GetHashCode() => GuidString.GetHashCode();
    public static SdcFile__Ref Empty = new SdcFile__Ref(System.Guid.Empty);
    /// <summary>
    /// Points at the ISdcFile interface, so code resolving this reference may meet any implementing
    /// class.
    /// </summary>
    public static readonly System.Type TypeReferredTo = typeof(ISdcFile);
}
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcHasFiles__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcHasFiles__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "HASFILES";

    /// <summary>
    /// Like SdcFileSystem__Ref, this reference converts only to and from Sdc__Ref.
    /// </summary>
    public static explicit operator SdcHasFiles__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcHasFiles__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcHasFiles__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    public SdcHasFiles__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        // For example, "abc" becomes "HASFILES:abc".
        AsString = "HASFILES" + ":" + value;
    }
    public SdcHasFiles__Ref(System.Guid source) => AsString = "HASFILES" + ":" + source.ToString();
    public SdcHasFiles__Ref() : this(System.Guid.NewGuid()) { }
	public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnore]
    public System.Guid AsGuid { get => System.Guid.Parse(GuidString); }
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    public static bool operator ==(SdcHasFiles__Ref lhs, SdcHasFiles__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcHasFiles__Ref lhs, SdcHasFiles__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcHasFiles__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object obj)
    {
        if (obj is SdcHasFiles__Ref other) return Equals(other);
        return false;
    }
    /// <summary>
    /// The hash comes from GuidString only, consistent with the equality operators above.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();
    public static SdcHasFiles__Ref Empty = new SdcHasFiles__Ref(System.Guid.Empty);
    /// <summary>
    /// Refers to the ISdcHasFiles interface rather than to a concrete class.
    /// </summary>
    public static readonly System.Type TypeReferredTo = typeof(ISdcHasFiles);
}
}

/*
 * Typed string references and JSON data classes for parameter-space entities. Each __Ref struct
 * holds one string of the form "PREFIX:guid", where PREFIX matches its Knuckle constant. Equality
 * and hashing look only at the text after the last colon. Implicit operators widen a reference to
 * broader reference types and explicit operators narrow it, both passing AsString through
 * unchanged. The classes map properties to JSON names, expose a fixed type tag through
 * SdcJsonType, and clone by building new lists and dictionaries that share their elements, while
 * data frames are copied through their own Clone.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Collections.Immutable;
using Newtonsoft.Json;
#pragma warning disable CS8618
#pragma warning disable CS0660
#pragma warning disable CS0661
#pragma warning disable CS0465
using System.ComponentModel;
using System.Dynamic;
using BelleZa.SdcSchema.lanrefen.common.vCurrent;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0 {
/// <summary>
/// Reference to a constraint expression. It widens implicitly to constraint, business-entity and
/// base references, and each of those narrows back only through an explicit cast.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcConstraintExpression__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcConstraintExpression__Ref : ISdc__Ref {
    public const string Knuckle = "CONSTRAINTEXPRESSION";
    public static readonly Type TypeReferredTo = typeof(SdcConstraintExpression);
    /// <summary>
    /// Narrowing does not check or rewrite the prefix. A source string "CONSTRAINT:abc" already
    /// contains a colon, so the constructor keeps it verbatim and the result still reads
    /// "CONSTRAINT:abc".
    /// </summary>
    public static explicit operator SdcConstraintExpression__Ref(SdcConstraint__Ref source) => new SdcConstraintExpression__Ref(source.AsString);
    public static implicit operator SdcConstraint__Ref(SdcConstraintExpression__Ref source) => new SdcConstraint__Ref(source.AsString);
    public static explicit operator SdcConstraintExpression__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcConstraintExpression__Ref(source.AsString);
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcConstraintExpression__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
    public static explicit operator SdcConstraintExpression__Ref(Sdc__Ref source) => new SdcConstraintExpression__Ref(source.AsString);
    public static implicit operator Sdc__Ref(SdcConstraintExpression__Ref source) => new Sdc__Ref(source.AsString);
    /// <summary>
    /// A value containing any colon is treated as already prefixed and stored as given. A bare
    /// value gets the prefix, so "1234" becomes "CONSTRAINTEXPRESSION:1234". A null value throws at
    /// Contains.
    /// </summary>
    public SdcConstraintExpression__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }
        AsString = "CONSTRAINTEXPRESSION:" + value;
    }
    /// <summary>
    /// Builds the prefixed form from the Guid's default "D" text, so a fresh reference always
    /// parses back through AsGuid.
    /// </summary>
    public SdcConstraintExpression__Ref(Guid source) {
        AsString = "CONSTRAINTEXPRESSION:" + source.ToString();
    }
    /// <summary>
    /// Each explicit new() call gets a fresh random Guid. default(...) and array elements skip
    /// constructors in C#, so those leave AsString null, and GuidString then throws.
    /// </summary>
    public SdcConstraintExpression__Ref() : this(Guid.NewGuid()) { }
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    /// <summary>
    /// Takes the segment after the last colon. "CONSTRAINTEXPRESSION:ab12" yields "ab12", and a
    /// string with no colon, set through init, is returned whole.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => this.AsString;
    /// <summary>
    /// Only GuidString is compared, so "CONSTRAINTEXPRESSION:x" and "CONSTRAINT:x" held in this
    /// type are equal. Comparison is ordinal and case-sensitive, so the same Guid in upper and
    /// lower case differs.
    /// </summary>
    public static bool operator ==(SdcConstraintExpression__Ref lhs, SdcConstraintExpression__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcConstraintExpression__Ref lhs, SdcConstraintExpression__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcConstraintExpression__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcConstraintExpression__Ref other && Equals(other);
    /// <summary>
    /// Hashes the same substring that equality compares, which keeps equal references in the same
    /// dictionary bucket.
    /// </summary>
    public override int GetHashCode() => this.GuidString.GetHashCode();
    /// <summary>
    /// Shared placeholder built from Guid.Empty, with the same prefix and equality rules as any
    /// other instance.
    /// </summary>
    public static SdcConstraintExpression__Ref Empty = new SdcConstraintExpression__Ref(Guid.Empty);
}
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcConstraint__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcConstraint__Ref : ISdc__Ref {
    public const string Knuckle = "CONSTRAINT";
    /// <summary>
    /// Unlike the other references here, the referred type is the ISdcConstraint interface rather
    /// than a concrete class, so any constraint implementation can sit behind it.
    /// </summary>
    public static readonly Type TypeReferredTo = typeof(ISdcConstraint);
    /// <summary>
    /// Constraint references widen only to business-entity and base references. The expression
    /// reference above narrows from this type through its own explicit operator.
    /// </summary>
    public static explicit operator SdcConstraint__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcConstraint__Ref(source.AsString);
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcConstraint__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
    public static explicit operator SdcConstraint__Ref(Sdc__Ref source) => new SdcConstraint__Ref(source.AsString);
    public static implicit operator Sdc__Ref(SdcConstraint__Ref source) => new Sdc__Ref(source.AsString);
    /// <summary>
    /// Same prefixing rule as the other references: "9f" becomes "CONSTRAINT:9f", while "X:9f" is
    /// kept and still compares equal to "CONSTRAINT:9f".
    /// </summary>
    public SdcConstraint__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }
        AsString = "CONSTRAINT:" + value;
    }
    public SdcConstraint__Ref(Guid source) {
        AsString = "CONSTRAINT:" + source.ToString();
    }
    public SdcConstraint__Ref() : this(Guid.NewGuid()) { }
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => this.AsString;
    public static bool operator ==(SdcConstraint__Ref lhs, SdcConstraint__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcConstraint__Ref lhs, SdcConstraint__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcConstraint__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcConstraint__Ref other && Equals(other);
    public override int GetHashCode() => this.GuidString.GetHashCode();
    public static SdcConstraint__Ref Empty = new SdcConstraint__Ref(Guid.Empty);
}
[JsonObject]
public class SdcCrossProductSampleSpec : ISdcCrossProductSampleSpec {
    /// <summary>
    /// The JSON type tag joins namespace, bare type name and version. SdcJsonType returns it from
    /// each instance so callers holding only the interface can read it.
    /// </summary>
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:CrossProductSampleSpec-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "CrossProductSampleSpec";
    /// <summary>
    /// NullValueHandling.Include writes a null list as an explicit JSON null instead of dropping
    /// the key.
    /// </summary>
    [JsonProperty("sampleSpecs", NullValueHandling = NullValueHandling.Include)]
    public List<ISdcSampleSpec> SampleSpecs { get; set; } = new List<ISdcSampleSpec>();
    /// <summary>
    /// Required.Always makes Newtonsoft throw during deserialization when "name" is missing or
    /// null. The empty-string initializer only covers objects built in code.
    /// </summary>
    [JsonProperty("name", Required = Required.Always)]
    public string Name { get; set; } = "";

    /// <summary>
    /// ToList copies the list container while the sample specs inside stay shared with the
    /// original. The ?. guard carries a null list over as null instead of throwing.
    /// </summary>
    public virtual object Clone() {
        return new SdcCrossProductSampleSpec() {
            SampleSpecs = this.SampleSpecs?.ToList(),
            Name = this.Name,
        };
    }
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
}
/// <summary>
/// Cross-product spec reference. Beyond the business-entity and base conversions it also widens to
/// the general sample-spec reference, so it can be stored wherever any sample spec is accepted.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCrossProductSampleSpec__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcCrossProductSampleSpec__Ref : ISdc__Ref {
    public const string Knuckle = "CROSSPRODUCTSAMPLESPEC";
    public static readonly Type TypeReferredTo = typeof(SdcCrossProductSampleSpec);
    public static explicit operator SdcCrossProductSampleSpec__Ref(SdcSampleSpec__Ref source) => new SdcCrossProductSampleSpec__Ref(source.AsString);
    public static implicit operator SdcSampleSpec__Ref(SdcCrossProductSampleSpec__Ref source) => new SdcSampleSpec__Ref(source.AsString);
    public static explicit operator SdcCrossProductSampleSpec__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcCrossProductSampleSpec__Ref(source.AsString);
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcCrossProductSampleSpec__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
    public static explicit operator SdcCrossProductSampleSpec__Ref(Sdc__Ref source) => new SdcCrossProductSampleSpec__Ref(source.AsString);
    public static implicit operator Sdc__Ref(SdcCrossProductSampleSpec__Ref source) => new Sdc__Ref(source.AsString);
    /// <summary>
    /// Prefix rule as before: "77" becomes "CROSSPRODUCTSAMPLESPEC:77".
    /// </summary>
    public SdcCrossProductSampleSpec__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }
        AsString = "CROSSPRODUCTSAMPLESPEC:" + value;
    }
    public SdcCrossProductSampleSpec__Ref(Guid source) {
        AsString = "CROSSPRODUCTSAMPLESPEC:" + source.ToString();
    }
    public SdcCrossProductSampleSpec__Ref() : this(Guid.NewGuid()) { }
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => this.AsString;
    public static bool operator ==(SdcCrossProductSampleSpec__Ref lhs, SdcCrossProductSampleSpec__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcCrossProductSampleSpec__Ref lhs, SdcCrossProductSampleSpec__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcCrossProductSampleSpec__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcCrossProductSampleSpec__Ref other && Equals(other);
    public override int GetHashCode() => this.GuidString.GetHashCode();
    public static SdcCrossProductSampleSpec__Ref Empty = new SdcCrossProductSampleSpec__Ref(Guid.Empty);
}
[JsonObject]
public class SdcDataFrameSampleSpec : ISdcDataFrameSampleSpec {
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:DataFrameSampleSpec-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "DataFrameSampleSpec";
    /// <summary>
    /// The property is typed as the data-frame interface but starts as a concrete empty frame, so a
    /// spec built in code has a frame before one is assigned.
    /// </summary>
    [JsonProperty("dataframe", Required = Required.Always)]
    public BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataFrame Dataframe { get; set; } = new BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcDataFrame();
    [JsonProperty("name", Required = Required.Always)]
    public string Name { get; set; } = "";

    /// <summary>
    /// The frame is copied through its own Clone and cast back to the interface. Unlike the guarded
    /// lists, a null Dataframe throws NullReferenceException here.
    /// </summary>
    public virtual object Clone() {
        return new SdcDataFrameSampleSpec() {
            Dataframe = (BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataFrame)this.Dataframe.Clone(),
            Name = this.Name,
        };
    }
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
}
/// <summary>
/// Data-frame spec reference with the same widening set as the cross-product one, including the
/// general sample-spec reference.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataFrameSampleSpec__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcDataFrameSampleSpec__Ref : ISdc__Ref {
    public const string Knuckle = "DATAFRAMESAMPLESPEC";
    public static readonly Type TypeReferredTo = typeof(SdcDataFrameSampleSpec);
    public static explicit operator SdcDataFrameSampleSpec__Ref(SdcSampleSpec__Ref source) => new SdcDataFrameSampleSpec__Ref(source.AsString);
    public static implicit operator SdcSampleSpec__Ref(SdcDataFrameSampleSpec__Ref source) => new SdcSampleSpec__Ref(source.AsString);
    public static explicit operator SdcDataFrameSampleSpec__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcDataFrameSampleSpec__Ref(source.AsString);
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcDataFrameSampleSpec__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
    public static explicit operator SdcDataFrameSampleSpec__Ref(Sdc__Ref source) => new SdcDataFrameSampleSpec__Ref(source.AsString);
    public static implicit operator Sdc__Ref(SdcDataFrameSampleSpec__Ref source) => new Sdc__Ref(source.AsString);
    /// <summary>
    /// "ab" becomes "DATAFRAMESAMPLESPEC:ab". Any value already holding a colon, whatever its
    /// prefix, is stored unchanged.
    /// </summary>
    public SdcDataFrameSampleSpec__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }
        AsString = "DATAFRAMESAMPLESPEC:" + value;
    }
    public SdcDataFrameSampleSpec__Ref(Guid source) {
        AsString = "DATAFRAMESAMPLESPEC:" + source.ToString();
    }
    public SdcDataFrameSampleSpec__Ref() : this(Guid.NewGuid()) { }
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => this.AsString;
    public static bool operator ==(SdcDataFrameSampleSpec__Ref lhs, SdcDataFrameSampleSpec__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcDataFrameSampleSpec__Ref lhs, SdcDataFrameSampleSpec__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcDataFrameSampleSpec__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcDataFrameSampleSpec__Ref other && Equals(other);
    public override int GetHashCode() => this.GuidString.GetHashCode();
    public static SdcDataFrameSampleSpec__Ref Empty = new SdcDataFrameSampleSpec__Ref(Guid.Empty);
}
[JsonObject]
public class SdcDesignSpace : ISdcDesignSpace {
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:DesignSpace-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "DesignSpace";
    /// <summary>
    /// Directory is a reference struct, so it defaults to the directory reference's Empty
    /// placeholder rather than null.
    /// </summary>
    [JsonProperty("directory", Required = Required.Always)]
    public BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDirectory__Ref Directory { get; set; } = BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDirectory__Ref.Empty;
    /// <summary>
    /// The parameter, constraint, applicator and sample maps are keyed by string and not Required.
    /// When a key is absent from the JSON, the initializer's empty dictionary stays in place.
    /// </summary>
    [JsonProperty("parameters")]
    public Dictionary<string, ISdcParameter> Parameters { get; set; } = new Dictionary<string, ISdcParameter>();
    [JsonProperty("constraints")]
    public Dictionary<string, ISdcConstraint> Constraints { get; set; } = new Dictionary<string, ISdcConstraint>();
    [JsonProperty("applicators")]
    public Dictionary<string, ISdcApplicator> Applicators { get; set; } = new Dictionary<string, ISdcApplicator>();
    /// <summary>
    /// Includes is the only list here that keeps explicit JSON nulls, so after deserialization it
    /// may be null while the dictionaries stay non-null unless the JSON sets them to null.
    /// </summary>
    [JsonProperty("includes", NullValueHandling = NullValueHandling.Include)]
    public List<ISdcInclude> Includes { get; set; } = new List<ISdcInclude>();
    [JsonProperty("samples")]
    public Dictionary<string, ISdcSampleSpec> Samples { get; set; } = new Dictionary<string, ISdcSampleSpec>();
    [JsonProperty("name", Required = Required.Always)]
    public string Name { get; set; } = "";

    /// <summary>
    /// The Directory struct is copied by value. Each dictionary is rebuilt with ToDictionary, which
    /// shares the values and throws ArgumentNullException if a map is null, since only Includes has
    /// a ?. guard.
    /// </summary>
    public virtual object Clone() {
        return new SdcDesignSpace() {
            Directory = this.Directory,
            Parameters = this.Parameters.ToDictionary(entry => entry.Key, entry => entry.Value),
            Constraints = this.Constraints.ToDictionary(entry => entry.Key, entry => entry.Value),
            Applicators = this.Applicators.ToDictionary(entry => entry.Key, entry => entry.Value),
            Includes = this.Includes?.ToList(),
            Samples = this.Samples.ToDictionary(entry => entry.Key, entry => entry.Value),
            Name = this.Name,
        };
    }
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
}
/// <summary>
/// Design-space references widen only to business-entity and base references. The "DESIGNSPACE:"
/// prefix is added to bare values the same way as for the other references.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDesignSpace__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcDesignSpace__Ref : ISdc__Ref {
    public const string Knuckle = "DESIGNSPACE";
    public static readonly Type TypeReferredTo = typeof(SdcDesignSpace);
    public static explicit operator SdcDesignSpace__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcDesignSpace__Ref(source.AsString);
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcDesignSpace__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
    public static explicit operator SdcDesignSpace__Ref(Sdc__Ref source) => new SdcDesignSpace__Ref(source.AsString);
    public static implicit operator Sdc__Ref(SdcDesignSpace__Ref source) => new Sdc__Ref(source.AsString);
    public SdcDesignSpace__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }
        AsString = "DESIGNSPACE:" + value;
    }
    public SdcDesignSpace__Ref(Guid source) {
        AsString = "DESIGNSPACE:" + source.ToString();
    }
    public SdcDesignSpace__Ref() : this(Guid.NewGuid()) { }
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => this.AsString;
    public static bool operator ==(SdcDesignSpace__Ref lhs, SdcDesignSpace__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcDesignSpace__Ref lhs, SdcDesignSpace__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcDesignSpace__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcDesignSpace__Ref other && Equals(other);
    public override int GetHashCode() => this.GuidString.GetHashCode();
    public static SdcDesignSpace__Ref Empty = new SdcDesignSpace__Ref(Guid.Empty);
}
[JsonObject]
public class SdcGridSearchSampleSpec : ISdcGridSearchSampleSpec {
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:GridSearchSampleSpec-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "GridSearchSampleSpec";
    /// <summary>
    /// A nullable count that starts at 2 when the object is built in code. An explicit JSON null is
    /// kept and written back as null, not replaced by 2.
    /// </summary>
    [JsonProperty("continuousCountDefault", NullValueHandling = NullValueHandling.Include)]
    public long? ContinuousCountDefault { get; set; } = 2;
    /// <summary>
    /// Maps a string key to a long count. With no null guard in Clone, this map must be non-null
    /// whenever Clone is called.
    /// </summary>
    [JsonProperty("continuousCountByParameterId")]
    public Dictionary<string, long> ContinuousCountByParameterId { get; set; } = new Dictionary<string, long>();
    [JsonProperty("name", Required = Required.Always)]
    public string Name { get; set; } = "";
    /// <summary>
    /// The four id and tag lists each serialize null explicitly and are copied null-safely in
    /// Clone. Their strings are immutable, so sharing them between copies is harmless.
    /// </summary>
    [JsonProperty("activateIds", NullValueHandling = NullValueHandling.Include)]
    public List<string> ActivateIds { get; set; } = new List<string>();
    [JsonProperty("deactivateIds", NullValueHandling = NullValueHandling.Include)]
    public List<string> DeactivateIds { get; set; } = new List<string>();
    [JsonProperty("activateTags", NullValueHandling = NullValueHandling.Include)]
    public List<string> ActivateTags { get; set; } = new List<string>();
    [JsonProperty("deactivateTags", NullValueHandling = NullValueHandling.Include)]
    public List<string> DeactivateTags { get; set; } = new List<string>();
    /// <summary>
    /// A required frame. Newtonsoft rejects JSON where it is missing or null, and Clone copies it
    /// through the frame's own Clone.
    /// </summary>
    [JsonProperty("extraParameters", Required = Required.Always)]
    public BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataFrame ExtraParameters { get; set; } = new BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcDataFrame();

    /// <summary>
    /// Copies the nullable count by value and rebuilds the count map, the four lists and the frame,
    /// so later edits to the clone's containers leave the source untouched.
    /// </summary>
    public virtual object Clone() {
        return new SdcGridSearchSampleSpec() {
            ContinuousCountDefault = this.ContinuousCountDefault,
            ContinuousCountByParameterId = this.ContinuousCountByParameterId.ToDictionary(entry => entry.Key, entry => entry.Value),
            Name = this.Name,
            ActivateIds = this.ActivateIds?.ToList(),
            DeactivateIds = this.DeactivateIds?.ToList(),
            ActivateTags = this.ActivateTags?.ToList(),
            DeactivateTags = this.DeactivateTags?.ToList(),
            ExtraParameters = (BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataFrame)this.ExtraParameters.Clone(),
        };
    }
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
}
}

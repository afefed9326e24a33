/*
 * Defines the test-area data records for KPIs, measures, requirements, system instances and tests,
 * with a reference struct for most of them that names an instance by a "PREFIX:id" string. The
 * record classes carry Newtonsoft.Json property names and Required rules. Each Clone builds a new
 * record: single nested objects go through their own Clone, dictionaries are copied entry by
 * entry, and strings and reference structs are copied by value. The reference structs share one
 * pattern. Construction normalises the string, equality and hashing look only at the text after
 * the last colon, and conversions to the broader reference types pass the full string through
 * unchanged.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0
{
    #region Interface
    /// <summary>
    /// Holds a metric, a target, an evaluator expression, a name and a description. All five JSON
    /// properties are Required.Always, so Newtonsoft rejects input that lacks any of them, and it
    /// also fails when writing one that is null.
    /// </summary>
    [JsonObject]
    public class SdcKPI : ISdcKPI
    {
        public SdcKPI()
        {
        }

        /// <summary>
        /// Metric, Target and Evaluator are each cloned with no null check and cast back to their
        /// interface types, so all three must be set before Clone is called. Strings are immutable,
        /// so sharing Description and Name is enough.
        /// </summary>
        public virtual Object Clone() => new SdcKPI { Metric = (ISdcQuantity)Metric.Clone(), Target = (ISdcSimpleMeasureAbstract)Target.Clone(), Evaluator = (ISdcExpression)Evaluator.Clone(), Description = Description, Name = Name };
        [JsonProperty("metric", Required=Required.Always)]
        public ISdcQuantity Metric { get; set; } = new SdcQuantity();
        /// <summary>
        /// Target has no initializer, unlike Metric and Evaluator, so a freshly constructed SdcKPI
        /// holds null here until it is assigned. Both Clone and Required.Always serialization
        /// reject that null.
        /// </summary>
        [JsonProperty("target", Required=Required.Always)]
        public ISdcSimpleMeasureAbstract Target { get; set; }
        [JsonProperty("evaluator", Required=Required.Always)]
        public ISdcExpression Evaluator { get; set; } = new SdcExpression();
        [JsonProperty("description", Required=Required.Always)]
        public string Description { get; set; } = "";
        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";
        /// <summary>
        /// Type tag for this record kind; SdcJsonType returns it from the instance, so code holding
        /// only the interface can read it.
        /// </summary>
        [JsonIgnore]
        public const String SdcStaticJsonType = "lanrefen.tst:KPI-1.0.0";
        [JsonIgnore]
        public const String SdcBareTypeName = "KPI";
        [JsonIgnore]
        public String SdcJsonType { get { return SdcStaticJsonType; }}
    }
    #endregion

    #region Reference
    /// <summary>
    /// Typed handle to a KPI, stored as one string. The attributes route both TypeConverter and
    /// JSON handling through shared reference converters, and being a readonly struct, a handle
    /// cannot be changed once built.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcKPI__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcKPI__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix added to bare ids, giving values such as "KPI:abc".
        /// </summary>
        public const String Knuckle = "KPI";
        
        #region Conversions
        /// <summary>
        /// Narrowing conversions are explicit and widening ones implicit, and each passes AsString
        /// as is. When that string contains a colon the constructor keeps it unchanged, so a prefix
        /// from the source survives and nothing checks that it reads KPI.
        /// </summary>
        public static  explicit operator SdcKPI__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcKPI__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntity__Ref(SdcKPI__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }
        public static  explicit operator SdcKPI__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcKPI__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntityAbstract__Ref(SdcKPI__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
        public static  explicit operator SdcKPI__Ref(Sdc__Ref source)
        {
            return new SdcKPI__Ref(source.AsString);
        }
        public static  implicit operator Sdc__Ref(SdcKPI__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        #endregion

        /// <summary>
        /// Keeps any string containing a colon verbatim and otherwise prefixes Knuckle: "abc"
        /// becomes "KPI:abc", while "MEASURE:abc" stays as given. A null value throws from
        /// Contains.
        /// </summary>
        public SdcKPI__Ref(String value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        /// <summary>
        /// Guid.ToString() uses the hyphenated lowercase 36-character form, so the result is the
        /// prefix, a colon and that text.
        /// </summary>
        public SdcKPI__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Each call mints a new random Guid. default(SdcKPI__Ref) and fresh array elements bypass
        /// this constructor and leave AsString null, which makes GuidString, equality and hashing
        /// throw.
        /// </summary>
        public SdcKPI__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// init lets an object initializer or with-expression set the raw text directly, skipping
        /// the prefix rule in the constructors.
        /// </summary>
        public String AsString { get; init; }

        [JsonIgnore]
        public System.Guid AsGuid
        {
            // Throws FormatException when the id part is not a Guid, for example for a handle
            // built from "abc".
            get => Guid.Parse(GuidString);
        }

        public String GuidString
        {
            get
            {
                // Takes the text after the last colon: "KPI:abc" yields "abc" and "a:b:c" yields
                // "c". With no colon the whole string is returned.
                return AsString.Split(':').Last();
            }
        }

        public override String ToString()
        {
            return AsString;
        }
        /// <summary>
        /// Identity is the id part only, compared ordinally: "KPI:abc" equals "OTHER:abc", while
        /// ids that differ only in letter case are unequal.
        /// </summary>
        public static bool operator ==(SdcKPI__Ref lhs, SdcKPI__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcKPI__Ref lhs, SdcKPI__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcKPI__Ref other) => GuidString == other.GuidString;
        public override bool Equals(Object obj)
        {
            return obj is SdcKPI__Ref
                && Equals((SdcKPI__Ref)obj);
        }

        /// <summary>
        /// Hashes the same id text that equality compares, so equal handles hash alike and work as
        /// dictionary keys.
        /// </summary>
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// Handle wrapping Guid.Empty; SdcMeasure uses it as the starting value of KpiRef.
        /// </summary>
        public static SdcKPI__Ref Empty = new SdcKPI__Ref(Guid.Empty);
        /// <summary>
        /// Records the class this handle names.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcKPI);
    }
    #endregion

    #region Interface
    /// <summary>
    /// Links a data value to a KPI through KpiRef and to a component through Parent. Both refs
    /// start as their Empty handles and Value starts null, so Value must be assigned before Clone
    /// or serialization; under Required.Always, serialization rejects a null value.
    /// </summary>
    [JsonObject]
    public class SdcMeasure : ISdcMeasure
    {
        public SdcMeasure()
        {
        }

        /// <summary>
        /// KpiRef and Parent are structs, so assignment copies them; only Value is cloned, with no
        /// null check.
        /// </summary>
        public virtual Object Clone() => new SdcMeasure { KpiRef = KpiRef, Value = (ISdcDataObject)Value.Clone(), Parent = Parent, Name = Name };
        [JsonIgnore]
        public const String SdcStaticJsonType = "lanrefen.tst:Measure-1.0.0";
        [JsonIgnore]
        public const String SdcBareTypeName = "Measure";
        [JsonIgnore]
        public String SdcJsonType { get { return SdcStaticJsonType; }}
        [JsonProperty("kpiRef", Required=Required.Always)]
        public SdcKPI__Ref KpiRef { get; set; } = SdcKPI__Ref.Empty;
        [JsonProperty("value", Required=Required.Always)]
        public ISdcDataObject Value { get; set; }
        [JsonProperty("parent", Required=Required.Always)]
        public SdcComponent__Ref Parent { get; set; } = SdcComponent__Ref.Empty;
        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";
    }
    #endregion

    #region Reference
    /// <summary>
    /// Same handle shape as SdcKPI__Ref, with MEASURE as the prefix added to bare ids, so "abc"
    /// becomes "MEASURE:abc".
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMeasure__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMeasure__Ref : ISdc__Ref
    {
        public const String Knuckle = "MEASURE";
        
        #region Conversions
        public static  explicit operator SdcMeasure__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcMeasure__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntity__Ref(SdcMeasure__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }
        public static  explicit operator SdcMeasure__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcMeasure__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntityAbstract__Ref(SdcMeasure__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
        public static  explicit operator SdcMeasure__Ref(Sdc__Ref source)
        {
            return new SdcMeasure__Ref(source.AsString);
        }
        public static  implicit operator Sdc__Ref(SdcMeasure__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        #endregion

        public SdcMeasure__Ref(String value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcMeasure__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        public SdcMeasure__Ref() : this(Guid.NewGuid())
        {
        }

        public String AsString { get; init; }

        [JsonIgnore]
        public System.Guid AsGuid
        {
            get => Guid.Parse(GuidString);
        }

        public String GuidString
        {
            get
            {
                return AsString.Split(':').Last();
            }
        }

        public override String ToString()
        {
            return AsString;
        }
        /// <summary>
        /// As for every handle here, only the text after the last colon is compared, so the prefix
        /// never affects equality.
        /// </summary>
        public static bool operator ==(SdcMeasure__Ref lhs, SdcMeasure__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcMeasure__Ref lhs, SdcMeasure__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcMeasure__Ref other) => GuidString == other.GuidString;
        public override bool Equals(Object obj)
        {
            return obj is SdcMeasure__Ref
                && Equals((SdcMeasure__Ref)obj);
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        public static SdcMeasure__Ref Empty = new SdcMeasure__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcMeasure);
    }
    #endregion

    #region Interface
    /// <summary>
    /// Groups KPIs under string keys. "kpis" is not required, so JSON without it leaves the initial
    /// empty dictionary in place.
    /// </summary>
    [JsonObject]
    public class SdcRequirements : ISdcRequirements
    {
        public SdcRequirements()
        {
        }

        /// <summary>
        /// ToDictionary builds a new dictionary with the default string comparer, so adding or
        /// removing keys in the copy leaves the original alone. The ISdcKPI values are the same
        /// objects in both, so a change to one shows in both.
        /// </summary>
        public virtual Object Clone() => new SdcRequirements { Kpis = Kpis.ToDictionary(entry => entry.Key, entry => entry.Value), Name = Name };
        [JsonIgnore]
        public const String SdcStaticJsonType = "lanrefen.tst:Requirements-1.0.0";
        [JsonIgnore]
        public const String SdcBareTypeName = "Requirements";
        [JsonIgnore]
        public String SdcJsonType { get { return SdcStaticJsonType; }}
        [JsonProperty("kpis")]
        public Dictionary<String, ISdcKPI> Kpis { get; set; } = new Dictionary<String, ISdcKPI>();
        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";
    }
    #endregion

    #region Reference
    /// <summary>
    /// Handle for requirements records, prefixed REQUIREMENTS when given a bare id.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcRequirements__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcRequirements__Ref : ISdc__Ref
    {
        public const String Knuckle = "REQUIREMENTS";
        
        #region Conversions
        public static  explicit operator SdcRequirements__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcRequirements__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntity__Ref(SdcRequirements__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }
        public static  explicit operator SdcRequirements__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcRequirements__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntityAbstract__Ref(SdcRequirements__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
        public static  explicit operator SdcRequirements__Ref(Sdc__Ref source)
        {
            return new SdcRequirements__Ref(source.AsString);
        }
        public static  implicit operator Sdc__Ref(SdcRequirements__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        #endregion

        public SdcRequirements__Ref(String value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcRequirements__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        public SdcRequirements__Ref() : this(Guid.NewGuid())
        {
        }

        public String AsString { get; init; }

        [JsonIgnore]
        public System.Guid AsGuid
        {
            get => Guid.Parse(GuidString);
        }

        public String GuidString
        {
            get
            {
                return AsString.Split(':').Last();
            }
        }

        public override String ToString()
        {
            return AsString;
        }
        public static bool operator ==(SdcRequirements__Ref lhs, SdcRequirements__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcRequirements__Ref lhs, SdcRequirements__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcRequirements__Ref other) => GuidString == other.GuidString;
        public override bool Equals(Object obj)
        {
            return obj is SdcRequirements__Ref
                && Equals((SdcRequirements__Ref)obj);
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        public static SdcRequirements__Ref Empty = new SdcRequirements__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcRequirements);
    }
    #endregion

    #region Interface
    /// <summary>
    /// Ties an instance to a test through Test and carries a required Notes comment.
    /// ComponentInstance and Produces are optional and are left out of the JSON when null.
    /// </summary>
    [JsonObject]
    public class SdcSystemInstance : ISdcSystemInstance
    {
        public SdcSystemInstance()
        {
        }

        /// <summary>
        /// ComponentInstance and Produces are null-checked before cloning and stay null in the
        /// copy. Notes is cloned directly, so Clone expects it to be set; Test is a struct and is
        /// copied.
        /// </summary>
        public virtual Object Clone() => new SdcSystemInstance { ComponentInstance = ComponentInstance == null ? null : (ISdcComponentInstance)ComponentInstance.Clone(), Notes = (ISdcComment)Notes.Clone(), Produces = Produces == null ? null : (ISdcProduces)Produces.Clone(), Test = Test, Name = Name };
        [JsonIgnore]
        public const String SdcStaticJsonType = "lanrefen.tst:SystemInstance-1.0.0";
        [JsonIgnore]
        public const String SdcBareTypeName = "SystemInstance";
        [JsonIgnore]
        public String SdcJsonType { get { return SdcStaticJsonType; }}
        [JsonProperty("test", Required=Required.Always)]
        public SdcTest__Ref Test { get; set; } = SdcTest__Ref.Empty;
        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";
        [JsonProperty("componentInstance", NullValueHandling=NullValueHandling.Ignore)]
        public ISdcComponentInstance ComponentInstance { get; set; }
        [JsonProperty("notes", Required=Required.Always)]
        public ISdcComment Notes { get; set; }
        [JsonProperty("produces", NullValueHandling=NullValueHandling.Ignore)]
        public ISdcProduces Produces { get; set; }
    }
    #endregion

    #region Reference
    /// <summary>
    /// Handle for system instances; its prefix SYSTEMINSTANCE is added only when the given string
    /// has no colon.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSystemInstance__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSystemInstance__Ref : ISdc__Ref
    {
        public const String Knuckle = "SYSTEMINSTANCE";
        
        #region Conversions
        public static  explicit operator SdcSystemInstance__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcSystemInstance__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntity__Ref(SdcSystemInstance__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }
        public static  explicit operator SdcSystemInstance__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcSystemInstance__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntityAbstract__Ref(SdcSystemInstance__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
        public static  explicit operator SdcSystemInstance__Ref(Sdc__Ref source)
        {
            return new SdcSystemInstance__Ref(source.AsString);
        }
        public static  implicit operator Sdc__Ref(SdcSystemInstance__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        #endregion

        public SdcSystemInstance__Ref(String value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcSystemInstance__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        public SdcSystemInstance__Ref() : this(Guid.NewGuid())
        {
        }

        public String AsString { get; init; }

        [JsonIgnore]
        public System.Guid AsGuid
        {
            get => Guid.Parse(GuidString);
        }

        public String GuidString
        {
            get
            {
                return AsString.Split(':').Last();
            }
        }

        public override String ToString()
        {
            return AsString;
        }
        public static bool operator ==(SdcSystemInstance__Ref lhs, SdcSystemInstance__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcSystemInstance__Ref lhs, SdcSystemInstance__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcSystemInstance__Ref other) => GuidString == other.GuidString;
        public override bool Equals(Object obj)
        {
            return obj is SdcSystemInstance__Ref
                && Equals((SdcSystemInstance__Ref)obj);
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        public static SdcSystemInstance__Ref Empty = new SdcSystemInstance__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcSystemInstance);
    }
    #endregion

    #region Interface
    /// <summary>
    /// Groups requirements records under string keys, in the same way SdcRequirements groups KPIs.
    /// </summary>
    [JsonObject]
    public class SdcTest : ISdcTest
    {
        public SdcTest()
        {
        }

        /// <summary>
        /// Copies the dictionary entry by entry, so the clone's keys can change independently, but
        /// each ISdcRequirements value is shared with the original.
        /// </summary>
        public virtual Object Clone() => new SdcTest { Requirements = Requirements.ToDictionary(entry => entry.Key, entry => entry.Value), Name = Name };
        [JsonIgnore]
        public const String SdcStaticJsonType = "lanrefen.tst:Test-1.0.0";
        [JsonIgnore]
        public const String SdcBareTypeName = "Test";
        [JsonIgnore]
        public String SdcJsonType { get { return SdcStaticJsonType; }}
        [JsonProperty("requirements")]
        public Dictionary<String, ISdcRequirements> Requirements { get; set; } = new Dictionary<String, ISdcRequirements>();
        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";
    }
    #endregion
}

/*
 * Defines schema entities for this version together with the string-backed reference keys that
 * identify them. The MOTIONPROPERTIES, RELATEDRECORD, THUMBNAIL and EXECUTIONREQUEST keys store a
 * PREFIX:GUID string, compare by that exact string, convert implicitly to the general Sdc__Ref,
 * and convert explicitly back from it, so they can pass through code that knows only Sdc__Ref.
 * MotionProperties, RelatedRecord and Thumbnail create their own id from a fresh GUID when
 * constructed, and expose it as Sdc__Ref through a Ref property that is kept out of JSON. The two
 * Mounted classes wrap a reference to another assembly and base their typed equality and hashing
 * on that reference.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using Newtonsoft.Json;
using Oreo.Schema.V1012.Exceptions;


namespace Oreo.Schema.V1012
{
    /// <summary>
    /// A business entity made up only of its own id and a name; the id is written to JSON under
    /// "_id".
    /// </summary>
    public class MotionProperties : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity,
        BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable
    {
        /// <summary>
        /// Every instance built with the parameterless constructor gets a new random GUID, so
        /// separately created objects get distinct ids.
        /// </summary>
        [JsonProperty("_id")]
        public MotionProperties__Ref MotionPropertiesRef { get; set; } = new MotionProperties__Ref(System.Guid.NewGuid());
        public string Name { get; set; } = "MotionProperties";

        public MotionProperties() { }

        /// <summary>
        /// The property initializer still produces a fresh GUID first, and this constructor then
        /// overwrites it with the source's id. The copy therefore stands for the same entity, and
        /// Clone relies on this.
        /// </summary>
        public MotionProperties(MotionProperties other)
        {
			#pragma warning disable CS0472
            this.MotionPropertiesRef = other.MotionPropertiesRef;
            this.Name = other.Name;
			#pragma warning restore CS0472
        }

        public object Clone() { return new MotionProperties(this); }

        /// <summary>
        /// Kept out of JSON because it only re-exposes MotionPropertiesRef as Sdc__Ref through the
        /// implicit conversion, and the id is already written as "_id".
        /// </summary>
        [JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref => (BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref)this.MotionPropertiesRef;

        /// <summary>
        /// Returns a fixed literal of the full class name, so it does not change if the class is
        /// renamed or moved.
        /// </summary>
        public string SdcJsonType => "Oreo.Schema.V1012.MotionProperties";
    }


    /// <summary>
    /// Wraps a reference to a magazine assembly. That reference is excluded from JSON, so it is not
    /// written out with the object.
    /// </summary>
    public class MountedMagazineAssembly : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity,
        BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable,
        System.IEquatable<MountedMagazineAssembly>
    {
        public string Name { get; set; } = "MountedMagazineAssembly";

        /// <summary>
        /// Starts from the Empty reference instead of leaving the property unset.
        /// </summary>
        public MountedMagazineAssembly() => this.MagazineAssemblyRef = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref.Empty;

        public MountedMagazineAssembly(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref magazineAssemblyRef)
        {
            this.MagazineAssemblyRef = magazineAssemblyRef;
        }

        /// <summary>
        /// Copies both the reference and the name; Clone goes through this constructor.
        /// </summary>
        public MountedMagazineAssembly(MountedMagazineAssembly other)
        {
			#pragma warning disable CS0472
            this.MagazineAssemblyRef = other.MagazineAssemblyRef;
            this.Name = other.Name;
			#pragma warning restore CS0472
        }

        [JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref MagazineAssemblyRef { get; set; }
            
        public object Clone() { return new MountedMagazineAssembly(this); }

        public override bool Equals(object obj) => base.Equals(obj);

        /// <summary>
        /// A null argument gives false. The same object gives true through the reference
        /// comparison, because the class defines no == operator. Otherwise the result depends on
        /// object.Equals applied to the two magazine references.
        /// </summary>
        public bool Equals(MountedMagazineAssembly other)
        {
            if (other == null) return false;
            if (this == other) return true;
            return object.Equals(this.MagazineAssemblyRef, other.MagazineAssemblyRef);
        }

        /// <summary>
        /// The hash comes from the reference alone, matching the comparison in
        /// Equals(MountedMagazineAssembly).
        /// </summary>
        public override int GetHashCode() => this.MagazineAssemblyRef.GetHashCode();
        
        public string SdcJsonType => "Oreo.Schema.V1012.MountedMagazineAssembly";
    }

	/// <summary>
	/// Has the same shape as MountedMagazineAssembly but wraps a qualification gauge assembly
	/// reference, and it also overrides Equals(object).
	/// </summary>
	public class MountedQualificationGaugeAssembly : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity,
        BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable,
        IEquatable<MountedQualificationGaugeAssembly>
    {
        public string Name { get; set; } = "MountedQualificationGaugeAssembly";

        public MountedQualificationGaugeAssembly()
        {
            #pragma warning disable CS0472
            this.QualificationGaugeAssemblyRef = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcQualificationGaugeAssembly__Ref.Empty; // empty sentinel, to prevent dereferencing
            #pragma warning restore CS0472
        }

        /// <summary>
        /// Stores the given reference without checking it.
        /// </summary>
        public MountedQualificationGaugeAssembly(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcQualificationGaugeAssembly__Ref qualificationGaugeAssemblyRef)
        {
			#pragma warning disable CS0472
            this.QualificationGaugeAssemblyRef = qualificationGaugeAssemblyRef;
			#pragma warning restore CS0472
        }

        /// <summary>
        /// Copies the reference and the name, so Clone yields an equal instance.
        /// </summary>
        public MountedQualificationGaugeAssembly(MountedQualificationGaugeAssembly other)
        {
			#pragma warning disable CS0472
            this.QualificationGaugeAssemblyRef = other.QualificationGaugeAssemblyRef;
            this.Name = other.Name;
			#pragma warning restore CS0472
        }

        [JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcQualificationGaugeAssembly__Ref QualificationGaugeAssemblyRef { get; set; }

        public object Clone()
		{
            return new MountedQualificationGaugeAssembly(this);
        }

        public string SdcJsonType => "Oreo.Schema.V1012.MountedQualificationGaugeAssembly";

        /// <summary>
        /// Null gives false and the same object gives true (a reference comparison, since no ==
        /// operator is defined). Otherwise equality rests on object.Equals of the two gauge
        /// references.
        /// </summary>
        public bool Equals(MountedQualificationGaugeAssembly other)
        {
            if (other == null) return false;
            if (this == other) return true;
            return object.Equals(this.QualificationGaugeAssemblyRef, other.QualificationGaugeAssemblyRef);
        }

        /// <summary>
        /// Requires exactly the same runtime type, so a derived-class instance is never equal to a
        /// base-class instance here, even when both hold the same reference. Objects that pass this
        /// check go on to the typed Equals.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is null) return false;
            if (this == obj)
            {
				return true;
            }
            return obj.GetType() != this.GetType() ? false : this.Equals((MountedQualificationGaugeAssembly)obj);
        }

        /// <summary>
        /// The hash depends only on the reference, so equal instances hash alike. Because the
        /// reference has a public setter, changing it while the object is a dictionary key or set
        /// member makes that entry unreachable.
        /// </summary>
        public override int GetHashCode() 
		{
#pragma warning disable CS0472
            return this.QualificationGaugeAssemblyRef.GetHashCode();
#pragma warning restore CS0472
        }
    }


    /// <summary>
    /// Holds three separate string-to-string maps for value types, defaults and values. Nothing
    /// here keeps their keys in step with one another.
    /// </summary>
    public class PropertiesMap
    {
        public Dictionary<string, string> ValueTypes { get; set; }
        public Dictionary<string, string> DefaultValues { get; set; }
        public Dictionary<string, string> Values { get; set; }
        
        /// <summary>
        /// Starts with three empty dictionaries, so callers can add entries without first checking
        /// for null.
        /// </summary>
        public PropertiesMap()
        {
#pragma warning disable CS0472
            ValueTypes = new Dictionary<string, string>();
            DefaultValues = new Dictionary<string, string>();
            Values = new Dictionary<string, string>();
#pragma warning restore CS0472
        }

        /// <summary>
        /// Keeps the passed dictionaries themselves, not copies, so later changes made through the
        /// caller's references show up here. Null arguments are stored as null.
        /// </summary>
        public PropertiesMap(Dictionary<string, string> valueTypes, Dictionary<string, string> defaultValues, Dictionary<string, string> values)
        {
            ValueTypes = valueTypes;
            DefaultValues = defaultValues;
            Values = values;
        }
    }


    /// <summary>
    /// A reference key whose prefix is supplied by the caller. Unlike the other keys here, its
    /// string constructor never adds a prefix.
    /// </summary>
    [TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<Oreo.Schema.V1012.Component__Ref>))]
    public readonly struct Component__Ref : ISdc__Ref
    {
        /// <summary>
        /// Example: type "X" and a GUID g give "X:g", with g written in its default hyphenated
        /// form.
        /// </summary>
        public Component__Ref(string type, System.Guid value)
        {
#pragma warning disable CS0472
            this.AsString = $"{type}:{value}";
#pragma warning restore CS0472
        }
        /// <summary>
        /// Keeps the text exactly as given, with or without a colon.
        /// </summary>
        public Component__Ref(string value) => this.AsString = value;
        public Component__Ref(Sdc__Ref value) => this.AsString = value.AsString;

        /// <summary>
        /// Both conversions pass AsString through unchanged, so a round trip to Sdc__Ref and back
        /// yields an equal key.
        /// </summary>
        public static explicit operator Oreo.Schema.V1012.Component__Ref(Sdc__Ref source) => new Oreo.Schema.V1012.Component__Ref(source.AsString);
        public static implicit operator Sdc__Ref(Oreo.Schema.V1012.Component__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        
        public string AsString { get; }
        /// <summary>
        /// Throws FormatException when the segment from GuidString is not a GUID.
        /// </summary>
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);
        /// <summary>
        /// Takes the second ':'-separated segment, so "X:g" yields g. If AsString contains no
        /// colon, the index is out of range and the property throws.
        /// </summary>
        public string GuidString => this.AsString.Split(':')[1];

        public override string ToString() => this.AsString;

        /// <summary>
        /// Equality is an ordinal comparison of the whole string, prefix included, so the same GUID
        /// under two different prefixes is not equal.
        /// </summary>
        public static bool operator ==(Component__Ref lhs, Oreo.Schema.V1012.Component__Ref rhs) => lhs.AsString == rhs.AsString;
        public static bool operator !=(Component__Ref lhs, Oreo.Schema.V1012.Component__Ref rhs) => lhs.AsString != rhs.AsString;
        public bool Equals(Oreo.Schema.V1012.Component__Ref other) => this.AsString == other.AsString;

        /// <summary>
        /// Any other type gives false, including other key structs that hold an identical string.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is Oreo.Schema.V1012.Component__Ref)
            {
                Oreo.Schema.V1012.Component__Ref am = (Oreo.Schema.V1012.Component__Ref)obj;
                return this.Equals(am);
            }
            return false;
        }

        /// <summary>
        /// The hash comes from the same string that equality compares, so equal keys hash alike.
        /// </summary>
        public override int GetHashCode() => this.AsString.GetHashCode();

        public static readonly Oreo.Schema.V1012.Component__Ref Empty = new Oreo.Schema.V1012.Component__Ref(System.Guid.Empty.ToString());
    }

    /// <summary>
    /// The reference key for RelatedRecord. The GUID and parameterless constructors always add the
    /// RELATEDRECORD: prefix. The string constructor adds it only when the text has no colon, and
    /// the Sdc__Ref constructor copies the text as it is.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<Oreo.Schema.V1012.RelatedRecord__Ref>))]
    public readonly struct RelatedRecord__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>
        /// Runs only on an explicit new RelatedRecord__Ref(). default(RelatedRecord__Ref), array
        /// elements and unassigned fields bypass it and leave AsString null.
        /// </summary>
        public RelatedRecord__Ref() => this.AsString = $"RELATEDRECORD:{System.Guid.NewGuid()}";
        public RelatedRecord__Ref(System.Guid value) => this.AsString = $"RELATEDRECORD:{value}";
        /// <summary>
        /// Example: "abc" becomes "RELATEDRECORD:abc", while "OTHER:abc" is kept unchanged with its
        /// foreign prefix.
        /// </summary>
        public RelatedRecord__Ref(string value) => this.AsString = value.Contains(":") ? value : "RELATEDRECORD:" + value;
        public RelatedRecord__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref value) => this.AsString = value.AsString;

        /// <summary>
        /// Goes through the string constructor, so a source without a colon picks up the prefix
        /// during conversion.
        /// </summary>
        public static explicit operator RelatedRecord__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new RelatedRecord__Ref(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(RelatedRecord__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

        public string AsString { get; }
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);
        public string GuidString => this.AsString.Split(':')[1];

        public override string ToString() => this.AsString;

        /// <summary>
        /// The comparison uses the full string, so a key built from a bare GUID equals one built
        /// from the same GUID with the prefix already attached.
        /// </summary>
        public static bool operator ==(RelatedRecord__Ref lhs, RelatedRecord__Ref rhs) => lhs.AsString == rhs.AsString;
        public static bool operator !=(RelatedRecord__Ref lhs, RelatedRecord__Ref rhs) => lhs.AsString != rhs.AsString;
        public bool Equals(RelatedRecord__Ref other) => this.AsString == other.AsString;

        public override bool Equals(object obj)
        {
            if (obj is RelatedRecord__Ref)
            {
                Oreo.Schema.V1012.RelatedRecord__Ref am = (Oreo.Schema.V1012.RelatedRecord__Ref)obj;
                return this.Equals(am);
            }
            return false;
        }

        public override int GetHashCode() => this.AsString.GetHashCode();

        /// <summary>
        /// Links this key type to the entity type it identifies.
        /// </summary>
        public static readonly System.Type TypeReferredTo = typeof(RelatedRecord);
        public static readonly Oreo.Schema.V1012.RelatedRecord__Ref Empty = new Oreo.Schema.V1012.RelatedRecord__Ref(System.Guid.Empty.ToString());
    }

    /// <summary>
    /// Follows the same construction, parsing and comparison rules as RelatedRecord__Ref, but with
    /// the MOTIONPROPERTIES prefix. MotionProperties creates one from a fresh GUID for each new
    /// instance.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<Oreo.Schema.V1012.MotionProperties__Ref>))]
    public readonly struct MotionProperties__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public MotionProperties__Ref() => this.AsString = $"MOTIONPROPERTIES:{System.Guid.NewGuid()}";
        public MotionProperties__Ref(System.Guid value) => this.AsString = $"MOTIONPROPERTIES:{value}";
        /// <summary>
        /// Example: a bare GUID string g gives "MOTIONPROPERTIES:g", and GuidString on the result
        /// returns g.
        /// </summary>
        public MotionProperties__Ref(string value) => this.AsString = value.Contains(":") ? value : "MOTIONPROPERTIES:" + value;
        public MotionProperties__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref value) => this.AsString = value.AsString;

        public static explicit operator MotionProperties__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new MotionProperties__Ref(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(MotionProperties__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

        public string AsString { get; }
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);
        /// <summary>
        /// Returns the second ':'-separated segment, so the text after the prefix must not contain
        /// another colon if the whole GUID is to come back.
        /// </summary>
        public string GuidString => this.AsString.Split(':')[1];

        public override string ToString() => this.AsString;

        public static bool operator ==(MotionProperties__Ref lhs, MotionProperties__Ref rhs) => lhs.AsString == rhs.AsString;
        public static bool operator !=(MotionProperties__Ref lhs, MotionProperties__Ref rhs) => lhs.AsString != rhs.AsString;
        public bool Equals(MotionProperties__Ref other) => this.AsString == other.AsString;

        public override bool Equals(object obj)
        {
            if (obj is MotionProperties__Ref)
            {
                MotionProperties__Ref am = (MotionProperties__Ref)obj;
                return this.Equals(am);
            }
            return false;
        }

        public override int GetHashCode() => this.AsString.GetHashCode();
        public static readonly System.Type TypeReferredTo = typeof(MotionProperties);
        public static readonly MotionProperties__Ref Empty = new MotionProperties__Ref(System.Guid.Empty.ToString());
    }

    /// <summary>
    /// Follows the same rules as the other prefixed keys, using the THUMBNAIL prefix; Thumbnail
    /// gives each new instance one of these keys.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<Oreo.Schema.V1012.Thumbnail__Ref>))]
    public readonly struct Thumbnail__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public Thumbnail__Ref() => this.AsString = $"THUMBNAIL:{System.Guid.NewGuid()}";
        public Thumbnail__Ref(System.Guid value) => this.AsString = $"THUMBNAIL:{value}";
        /// <summary>
        /// Text that already contains a colon is kept as it is, so the string does not always start
        /// with THUMBNAIL.
        /// </summary>
        public Thumbnail__Ref(string value) => this.AsString = value.Contains(":") ? value : "THUMBNAIL:" + value;
        public Thumbnail__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref value) => this.AsString = value.AsString;

        public static explicit operator Thumbnail__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new Thumbnail__Ref(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(Thumbnail__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

        public string AsString { get; }
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);
        public string GuidString => this.AsString.Split(':')[1];

        public override string ToString() => this.AsString;

        public static bool operator ==(Thumbnail__Ref lhs, Thumbnail__Ref rhs) => lhs.AsString == rhs.AsString;
        public static bool operator !=(Thumbnail__Ref lhs, Thumbnail__Ref rhs) => lhs.AsString != rhs.AsString;
        public bool Equals(Thumbnail__Ref other) => this.AsString == other.AsString;

        public override bool Equals(object obj)
        {
            if (obj is Thumbnail__Ref)
            {
                Thumbnail__Ref am = (Thumbnail__Ref)obj;
                return this.Equals(am);
            }
            return false;
        }

        public override int GetHashCode() => this.AsString.GetHashCode();
        public static readonly System.Type TypeReferredTo = typeof(Thumbnail);
        public static readonly Thumbnail__Ref Empty = new Thumbnail__Ref(System.Guid.Empty.ToString());
    }

    /// <summary>
    /// Follows the same rules as the other prefixed keys, using the EXECUTIONREQUEST prefix.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<Oreo.Schema.V1012.ExecutionRequest__Ref>))]
    public readonly struct ExecutionRequest__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public ExecutionRequest__Ref() => this.AsString = $"EXECUTIONREQUEST:{System.Guid.NewGuid()}";
        public ExecutionRequest__Ref(System.Guid value) => this.AsString = $"EXECUTIONREQUEST:{value}";
        /// <summary>
        /// Example: "THUMBNAIL:g" passed here keeps its THUMBNAIL prefix and compares unequal to
        /// "EXECUTIONREQUEST:g".
        /// </summary>
        public ExecutionRequest__Ref(string value) => this.AsString = value.Contains(":") ? value : "EXECUTIONREQUEST:" + value;
        public ExecutionRequest__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref value) => this.AsString = value.AsString;

        public static explicit operator ExecutionRequest__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new ExecutionRequest__Ref(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(ExecutionRequest__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

        public string AsString { get; }
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);
        public string GuidString => this.AsString.Split(':')[1];

        public override string ToString() => this.AsString;

        public static bool operator ==(ExecutionRequest__Ref lhs, ExecutionRequest__Ref rhs) => lhs.AsString == rhs.AsString;
        public static bool operator !=(ExecutionRequest__Ref lhs, ExecutionRequest__Ref rhs) => lhs.AsString != rhs.AsString;
        public bool Equals(ExecutionRequest__Ref other) => this.AsString == other.AsString;

        public override bool Equals(object obj)
        {
            if (obj is ExecutionRequest__Ref)
            {
                ExecutionRequest__Ref am = (ExecutionRequest__Ref)obj;
                return this.Equals(am);
            }
            return false;
        }
        public override int GetHashCode() => this.AsString.GetHashCode();
        public static readonly System.Type TypeReferredTo = typeof(ExecutionRequest);
        public static readonly Oreo.Schema.V1012.ExecutionRequest__Ref Empty = new Oreo.Schema.V1012.ExecutionRequest__Ref(System.Guid.Empty.ToString());
    }

    /// <summary>
    /// Carries a machine assembly reference and two free strings. Each new instance gets its own id
    /// from the parameterless RelatedRecord__Ref constructor, which draws a fresh GUID.
    /// </summary>
    public class RelatedRecord : ISdcSerializable, IRefable
    {
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref MachineAssembly { get; set; }
        public string Related { get; set; }
        public string RelatedTo { get; set; }

        /// <summary>
        /// Written under "_id". The initializer means an object created with new RelatedRecord()
        /// never has a key with a null string.
        /// </summary>
        [JsonProperty("_id")]
        public Oreo.Schema.V1012.RelatedRecord__Ref RelatedRecordRef { get; set; } = new Oreo.Schema.V1012.RelatedRecord__Ref();

        /// <summary>
        /// Kept out of JSON because it only restates RelatedRecordRef as Sdc__Ref.
        /// </summary>
        [JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref => (BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref)this.RelatedRecordRef;

        public string SdcJsonType => "Oreo.Schema.V1012.RelatedRecord";
    }

    /// <summary>
    /// A thumbnail entity with its own id, an assembly reference, a machine assembly reference and
    /// a name.
    /// </summary>
    [JsonObjectAttribute]
    public class Thumbnail : ISdcSerializable, IRefable
    {
        [JsonProperty("_id")]
        public Oreo.Schema.V1012.Thumbnail__Ref ThumbnailRef { get; set; } = new Oreo.Schema.V1012.Thumbnail__Ref();

        [JsonIgnore]
        public Sdc__Ref Ref => (Sdc__Ref)this.ThumbnailRef;

        /// <summary>
        /// Built from the namespace rather than a literal, giving "Oreo.Schema.V1012.Thumbnail".
        /// This value follows the class if its namespace changes, but not if the class is renamed.
        /// </summary>
        public string SdcJsonType => typeof(Oreo.Schema.V1012.Thumbnail).Namespace + ".Thumbnail";

        /// <summary>
        /// Both references start from their own parameterless constructors rather than being left
        /// at their type defaults.
        /// </summary>
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcAssembly__Ref SdcAssemblyRef { get; set; } = new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcAssembly__Ref();
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref MachineAssembly { get; set; } = new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref();
        /// <summary>
        /// A public field rather than a property, yet it is still written as "name" because of the
        /// attribute. It starts as an empty string, not null.
        /// </summary>
        [JsonProperty("name")]
        public string Name = "";
    }


    /// <summary>
    /// Pairs a tool component reference and a firmware reference, neither of which has an
    /// initializer, with a set of nominal properties.
    /// </summary>
    public class ToolComponentFirmwareDetails
    {
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcToolComponent__Ref SdcToolComponentRef { get; set; }
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmware__Ref FirmwareRef { get; set; }
        /// <summary>
        /// Starts as an empty PropertiesMap, so its three dictionaries are usable at once.
        /// </summary>
        public PropertiesMap NominalProperties { get; set; } = new PropertiesMap();
    }
}

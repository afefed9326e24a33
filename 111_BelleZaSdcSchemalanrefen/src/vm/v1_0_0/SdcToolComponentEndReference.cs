/*
 * Defines a named pointer to a tool component end and the tool end path, which addresses one end
 * of one tool component inside one component instance. It also defines the reference value types
 * for tool component end references, ends, components and end paths. Each reference struct holds a
 * single string of the form prefix:id, adds its Knuckle prefix when given a bare id, and compares,
 * hashes and parses only the part after the last colon. Conversions to broader reference types
 * pass that string through unchanged, so a reference keeps its prefix when it is cast up and back
 * down. SdcToolEndPath stores three references and maps them to and from a slash-separated string.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0 {
    /// <summary>
    /// Pairs a tool component end reference with a name; both are required, so deserialization
    /// fails if either is missing or null.
    /// </summary>
    [JsonObject(MemberSerialization.OptIn)]
    public class SdcToolComponentEndReference : ISdcToolComponentEndReference {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:ToolComponentEndReference-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "ToolComponentEndReference";

        #region Required Property "Reference" in Serialization lanrefen.vm:ToolComponentEndReference-1.0.0
        [JsonProperty(PropertyName = "reference", Required = Required.Always)]
        public SdcToolComponentEnd__Ref Reference { get; set; } = SdcToolComponentEnd__Ref.Empty;
        #endregion
        #region Required Property "Name" in Serialization lanrefen.vm:ToolComponentEndReference-1.0.0
        [JsonProperty(PropertyName = "name", Required = Required.Always)]
        public string Name { get; set; } = "";
        #endregion
        #region Clone support
        /// <summary>
        /// The reference is a struct and the name is an immutable string, so the clone shares
        /// nothing mutable with its source.
        /// </summary>
        public virtual object Clone() {
            return new SdcToolComponentEndReference() { 
                Reference = Reference,                
                Name = Name                
            };
        }
        #endregion

        #region SdcJsonType
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
        #endregion
    }
}

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0 {
    /// <summary>
    /// Reference to an SdcToolComponentEndReference, convertible to business entity, abstract
    /// business entity and general references.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcToolComponentEndReference__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcToolComponentEndReference__Ref : ISdc__Ref {
        #region Knuckle
        public const string Knuckle = "TOOLCOMPONENTENDREFERENCE";
        #endregion
        /// <summary>
        /// Widening is implicit and narrowing is explicit; both hand AsString to the target's
        /// string constructor. Since this struct's string already contains a colon, its own
        /// constructor on the way back keeps whatever prefix the source carries.
        /// </summary>
        public static implicit operator SdcBusinessEntity__Ref(SdcToolComponentEndReference__Ref source) => new SdcBusinessEntity__Ref(source.AsString);
        public static explicit operator SdcToolComponentEndReference__Ref(SdcBusinessEntity__Ref source) => new SdcToolComponentEndReference__Ref(source.AsString);
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcToolComponentEndReference__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
        public static explicit operator SdcToolComponentEndReference__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcToolComponentEndReference__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcToolComponentEndReference__Ref source) => new Sdc__Ref(source.AsString);
        public static explicit operator SdcToolComponentEndReference__Ref(Sdc__Ref source) => new SdcToolComponentEndReference__Ref(source.AsString);
        /// <summary>
        /// A value containing a colon is taken as already prefixed and kept whole; otherwise the
        /// Knuckle prefix is added, so "abc" becomes "TOOLCOMPONENTENDREFERENCE:abc". The text is
        /// not checked to be a GUID, and a null value throws on Contains.
        /// </summary>
        public SdcToolComponentEndReference__Ref(string value) {
            if(value.Contains(":")) { AsString = value; } else { AsString = $"{Knuckle}:{value}";}
        }
        /// <summary>
        /// Guid.ToString() with no format gives the hyphenated "D" form.
        /// </summary>
        public SdcToolComponentEndReference__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        /// <summary>
        /// new with no arguments gives a fresh random id; default(...) skips this constructor,
        /// leaving AsString null, so ToString returns null and GuidString throws.
        /// </summary>
        public SdcToolComponentEndReference__Ref() : this(Guid.NewGuid()) { }
        public string AsString { get; init; }
        /// <summary>
        /// Guid.Parse throws FormatException when the text after the last colon is not a GUID, as
        /// with a bare non-GUID string given to the string constructor.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);
        /// <summary>
        /// Takes the text after the last colon, so "TOOLCOMPONENTENDREFERENCE:abc" gives "abc", and
        /// a string without a colon is returned whole.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        /// <summary>
        /// The equality operators, Equals and GetHashCode all use GuidString alone, so references
        /// with different prefixes but the same id are equal, and the hash agrees with that
        /// equality.
        /// </summary>
        public static bool operator ==(SdcToolComponentEndReference__Ref lhs, SdcToolComponentEndReference__Ref rhs) => 
            lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcToolComponentEndReference__Ref lhs, SdcToolComponentEndReference__Ref rhs) => 
            lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcToolComponentEndReference__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj) => obj is SdcToolComponentEndReference__Ref t && Equals(t);
        public override int GetHashCode() => GuidString.GetHashCode();
        /// <summary>
        /// Built from Guid.Empty through the Guid constructor, so it carries the Knuckle prefix.
        /// </summary>
        public static SdcToolComponentEndReference__Ref Empty = new SdcToolComponentEndReference__Ref(Guid.Empty);
        /// <summary>
        /// Records the entity type this reference points at.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcToolComponentEndReference);
    }
}

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0 {
    /// <summary>
    /// Follows the same string, parse and equality rules as the reference above, with
    /// TOOLCOMPONENTEND as prefix and only Sdc__Ref as a conversion target.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcToolComponentEnd__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcToolComponentEnd__Ref : ISdc__Ref {
        #region Knuckle
        public const string Knuckle = "TOOLCOMPONENTEND";
        #endregion
        public static implicit operator Sdc__Ref(SdcToolComponentEnd__Ref source) => new Sdc__Ref(source.AsString);
        public static explicit operator SdcToolComponentEnd__Ref(Sdc__Ref source) => new SdcToolComponentEnd__Ref(source.AsString);
        public SdcToolComponentEnd__Ref(string value) {
            if(value.Contains(":")) { AsString = value; } else { AsString = $"{Knuckle}:{value}";}
        }
        public SdcToolComponentEnd__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        public SdcToolComponentEnd__Ref() : this(Guid.NewGuid()) { }
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        public static bool operator ==(SdcToolComponentEnd__Ref lhs, SdcToolComponentEnd__Ref rhs) => 
            lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcToolComponentEnd__Ref lhs, SdcToolComponentEnd__Ref rhs) => 
            lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcToolComponentEnd__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj) => obj is SdcToolComponentEnd__Ref t && Equals(t);
        public override int GetHashCode() => GuidString.GetHashCode();
        /// <summary>
        /// Starting value of SdcToolComponentEndReference.Reference and
        /// SdcToolEndPath.ToolComponentEnd.
        /// </summary>
        public static SdcToolComponentEnd__Ref Empty = new SdcToolComponentEnd__Ref(Guid.Empty);
        /// <summary>
        /// Unlike the other references here, the target type is an interface, ISdcToolComponentEnd.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcToolComponentEnd);
    }
}

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0 {
    /// <summary>
    /// Follows the same rules with TOOLCOMPONENT as prefix; the implicit conversions let it be
    /// passed wherever an abstract hardware, part, component, has-ports or general reference is
    /// declared.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcToolComponent__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcToolComponent__Ref : ISdc__Ref {
        #region Knuckle
        public const string Knuckle = "TOOLCOMPONENT";
        #endregion
        public static implicit operator SdcAbstractHardware__Ref(SdcToolComponent__Ref source) => new SdcAbstractHardware__Ref(source.AsString);
        public static explicit operator SdcToolComponent__Ref(SdcAbstractHardware__Ref source) => new SdcToolComponent__Ref(source.AsString);
        public static implicit operator lanrefen.prd.v1_0_0.SdcPart__Ref(SdcToolComponent__Ref source) => new lanrefen.prd.v1_0_0.SdcPart__Ref(source.AsString);
        public static explicit operator SdcToolComponent__Ref(lanrefen.prd.v1_0_0.SdcPart__Ref source) => new SdcToolComponent__Ref(source.AsString);
        public static implicit operator lanrefen.prd.v1_0_0.SdcComponent__Ref(SdcToolComponent__Ref source) => new lanrefen.prd.v1_0_0.SdcComponent__Ref(source.AsString);
        public static explicit operator SdcToolComponent__Ref(lanrefen.prd.v1_0_0.SdcComponent__Ref source) => new SdcToolComponent__Ref(source.AsString);
        public static implicit operator lanrefen.prd.v1_0_0.SdcHasPorts__Ref(SdcToolComponent__Ref source) => new lanrefen.prd.v1_0_0.SdcHasPorts__Ref(source.AsString);
        public static explicit operator SdcToolComponent__Ref(lanrefen.prd.v1_0_0.SdcHasPorts__Ref source) => new SdcToolComponent__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcToolComponent__Ref source) => new Sdc__Ref(source.AsString);
        public static explicit operator SdcToolComponent__Ref(Sdc__Ref source) => new SdcToolComponent__Ref(source.AsString);
        public SdcToolComponent__Ref(string value) {
            if(value.Contains(":")) { AsString = value; } else { AsString = $"{Knuckle}:{value}";}
        }
        public SdcToolComponent__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        public SdcToolComponent__Ref() : this(Guid.NewGuid()) { }
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        public static bool operator ==(SdcToolComponent__Ref lhs, SdcToolComponent__Ref rhs) => 
            lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcToolComponent__Ref lhs, SdcToolComponent__Ref rhs) => 
            lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcToolComponent__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj) => obj is SdcToolComponent__Ref t && Equals(t);
        public override int GetHashCode() => GuidString.GetHashCode();
        /// <summary>
        /// Starting value of SdcToolComponent.ToolComponentRef and SdcToolEndPath.ToolComponent.
        /// </summary>
        public static SdcToolComponent__Ref Empty = new SdcToolComponent__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcToolComponent);
    }
}

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0 {
    /// <summary>
    /// Addresses one end by naming the component instance, the tool component and the end; all
    /// three are required in JSON.
    /// </summary>
    [JsonObject(MemberSerialization.OptIn)]
    public class SdcToolEndPath : ISdcToolEndPath, IEquatable<SdcToolEndPath>, ICloneable {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:ToolEndPath-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "ToolEndPath";

        #region Required Property "ToolComponentEnd" in Serialization lanrefen.vm:ToolEndPath-1.0.0
        [JsonProperty(PropertyName = "toolComponentEnd", Required = Required.Always)]
        public SdcToolComponentEnd__Ref ToolComponentEnd { get; set; } = SdcToolComponentEnd__Ref.Empty;
        #endregion
        #region Required Property "ToolComponent" in Serialization lanrefen.vm:ToolEndPath-1.0.0
        [JsonProperty(PropertyName = "toolComponent", Required = Required.Always)]
        public SdcToolComponent__Ref ToolComponent { get; set; } = SdcToolComponent__Ref.Empty;
        #endregion
        #region Required Property "ComponentInstance" in Serialization lanrefen.vm:ToolEndPath-1.0.0
        [JsonProperty(PropertyName = "componentInstance", Required = Required.Always)]
        public lanrefen.prd.v1_0_0.SdcComponentInstance__Ref ComponentInstance { get; set; } = lanrefen.prd.v1_0_0.SdcComponentInstance__Ref.Empty;
        #endregion
        /// <summary>
        /// Leaves all three references at their Empty defaults.
        /// </summary>
        public SdcToolEndPath() {
        }
        #region Clone support
        /// <summary>
        /// Copies the three references as they stand; the two tool references are structs and so
        /// are copied by value.
        /// </summary>
        public virtual object Clone() {
            return new SdcToolEndPath() { 
                ToolComponentEnd = ToolComponentEnd,                
                ToolComponent = ToolComponent,                
                ComponentInstance = ComponentInstance                
            };
        }
        #endregion

        #region SdcJsonType
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
        #endregion

        #region ISdcToolEndPath constructors
        /// <summary>
        /// Splits on '/' and reads the segments in instance/component/end order, matching ToString,
        /// so "i/c/e" yields ToolComponent "TOOLCOMPONENT:c" and ToolComponentEnd
        /// "TOOLCOMPONENTEND:e". Fewer than three segments throws IndexOutOfRangeException, and
        /// segments past the third are ignored. Segments that already contain a colon keep their
        /// prefix, so the prefixed component and end parts written by ToString come back unchanged.
        /// </summary>
        public SdcToolEndPath(string path) {
            var split = path.Split('/');
            ToolComponentEnd = new SdcToolComponentEnd__Ref(split[2]);
            ToolComponent = new SdcToolComponent__Ref(split[1]);
            ComponentInstance = new lanrefen.prd.v1_0_0.SdcComponentInstance__Ref(split[0]);
        }

        public SdcToolEndPath(SdcToolComponentEnd__Ref toolComponentEnd, SdcToolComponent__Ref toolComponent, lanrefen.prd.v1_0_0.SdcComponentInstance__Ref componentInstance) {
            ToolComponentEnd = toolComponentEnd;
            ToolComponent = toolComponent;
            ComponentInstance = componentInstance;
        }
        #endregion
        #region ToString()
        /// <summary>
        /// Joins the three references with '/' in the order the string constructor parses.
        /// </summary>
        public override string ToString() => $"{ComponentInstance}/{ToolComponent}/{ToolComponentEnd}";

        #endregion
        #region IEquatable<SdcToolEndPath>
        /// <summary>
        /// Compares member by member; the two tool references compare only their id parts, ignoring
        /// prefixes.
        /// </summary>
        public bool Equals(SdcToolEndPath? other) {
            if (other is null) return false;
            if (ReferenceEquals(this, other)) return true;
            return
                ToolComponentEnd.Equals(other.ToolComponentEnd) &&
                ToolComponent.Equals(other.ToolComponent) &&
                ComponentInstance.Equals(other.ComponentInstance);
        }

        /// <summary>
        /// Requires the exact same runtime type, so through this overload an instance of a derived
        /// class never equals a plain SdcToolEndPath.
        /// </summary>
        public override bool Equals(object? obj) {
            if (obj is null) return false;
            if (ReferenceEquals(this, obj)) return true;
            if (obj.GetType() != GetType()) return false;
            return Equals((SdcToolEndPath)obj);
        }

        /// <summary>
        /// Combines the three hashes with the multiplier 397 inside unchecked, so overflow wraps
        /// instead of throwing. The inputs are settable properties, so changing one while the path
        /// is a key in a hash-based collection leaves it filed under its old hash.
        /// </summary>
        public override int GetHashCode() {
            unchecked
            {
                int hashCode = ToolComponentEnd.GetHashCode();
                hashCode = (hashCode * 397) ^ ToolComponent.GetHashCode();
                hashCode = (hashCode * 397) ^ ComponentInstance.GetHashCode();
                return hashCode;
            }
        }
        #endregion
    }
}

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0 {
    /// <summary>
    /// Reference to a tool end path, following the same prefix, parse and equality rules as the
    /// references above, with TOOLENDPATH as prefix.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcToolEndPath__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcToolEndPath__Ref : ISdc__Ref {
        #region Knuckle
        public const string Knuckle = "TOOLENDPATH";
        #endregion
        public static implicit operator Sdc__Ref(SdcToolEndPath__Ref source) => new Sdc__Ref(source.AsString);
        public static explicit operator SdcToolEndPath__Ref(Sdc__Ref source) => new SdcToolEndPath__Ref(source.AsString);
        public SdcToolEndPath__Ref(string value) {
            if(value.Contains(":")) { AsString = value; } else { AsString = $"{Knuckle}:{value}";}
        }
        public SdcToolEndPath__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        public SdcToolEndPath__Ref() : this(Guid.NewGuid()) { }
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        public static bool operator ==(SdcToolEndPath__Ref lhs, SdcToolEndPath__Ref rhs) => 
            lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcToolEndPath__Ref lhs, SdcToolEndPath__Ref rhs) => 
            lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcToolEndPath__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj) => obj is SdcToolEndPath__Ref t && Equals(t);
        public override int GetHashCode() => GuidString.GetHashCode();
        public static SdcToolEndPath__Ref Empty = new SdcToolEndPath__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcToolEndPath);
    }
}

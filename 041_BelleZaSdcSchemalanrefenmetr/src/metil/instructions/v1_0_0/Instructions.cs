/*
 * Defines the JSON-serialized records for five MetIL instruction kinds: fixture change, tool
 * change, generic command, home and manual measure point. Each record keeps its id as an
 * SdcMetILInstruction__Ref and exposes it again as a general Sdc__Ref. Each record also carries a
 * type tag of the form namespace:Name-version and a Clone that rebuilds its dictionaries. Four of
 * the kinds have a matching readonly reference struct that stores text shaped as PREFIX:guid.
 * These structs convert to and from the general instruction reference and Sdc__Ref by passing that
 * text along. Equality and hashing on them use only the text after the last colon.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;


namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
    /// <summary>
    /// Fixture-change record. FixtureAssembly and OutputMetILTransform are required on
    /// deserialization. Arm, display name and estimated time are left out of the JSON while they
    /// are null.
    /// </summary>
    [JsonObject]

    public class SdcChangeFixture
        : ISdcChangeFixture
    {


        /// <summary>
        /// The type tag is the namespace, a colon, then the bare name with a version suffix.
        /// SdcJsonType returns this same constant for each instance.
        /// </summary>
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:ChangeFixture-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "ChangeFixture";


        /// <summary>
        /// Rebuilt from MetILInstructionRef on every read, so it follows later changes to the id.
        /// It is never written to JSON.
        /// </summary>
        [JsonIgnore] public Sdc__Ref Ref { get { return (Sdc__Ref)MetILInstructionRef; } }

        #region SdcChangeFixture Properties

        /// <summary>
        /// Stored under "_id". It is not required, so JSON without "_id" leaves the Empty value
        /// that the initializer set.
        /// </summary>
        [JsonProperty(PropertyName = "_id")] public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary>
        /// Required.Always makes Newtonsoft reject JSON where this key is missing or null. The
        /// Empty default only applies to instances built in code.
        /// </summary>
        [JsonProperty(PropertyName = "fixtureAssembly", Required = Required.Always)] public SdcFixtureAssembly__Ref FixtureAssembly { get; set; } = SdcFixtureAssembly__Ref.Empty;
        [JsonProperty(PropertyName = "outputMetILTransform", Required = Required.Always)] public SdcMetILTransform__Ref OutputMetILTransform { get; set; } = SdcMetILTransform__Ref.Empty;
        /// <summary>
        /// Free-form string parameters. Clone copies this through ToDictionary, which throws if the
        /// property has been set to null.
        /// </summary>
        [JsonProperty(PropertyName = "additionalParameters")] public Dictionary<string, string> AdditionalParameters { get; set; } = new();

        #endregion

        /// <summary>
        /// Parameterless constructor used by Clone and available to the deserializer.
        /// </summary>
        public SdcChangeFixture() { }

        public virtual object Clone()
        {
            // The reference fields are structs, so their values are copied as-is. The parameter
            // dictionary is rebuilt, so adding a key to the clone's AdditionalParameters leaves
            // the original's dictionary unchanged.
            return new SdcChangeFixture()
            {
                MetILInstructionRef = MetILInstructionRef,
                Arm = Arm,
                FixtureAssembly = FixtureAssembly,
                OutputMetILTransform = OutputMetILTransform,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => (string)entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds,
                
            };
        }
        #region ISdcChangeFixture Properties

        /// <summary>
        /// Typed as byte? here, so only 0 to 255 fit. It is omitted from the JSON when null.
        /// </summary>
        [JsonProperty(PropertyName = "arm", NullValueHandling = NullValueHandling.Ignore)] public byte? Arm { get; set; }
        [JsonProperty(PropertyName = "displayName", NullValueHandling = NullValueHandling.Ignore)] public string? DisplayName { get; set; }
        /// <summary>
        /// Omitted from the JSON when null, so a missing key reads back as null rather than 0.
        /// </summary>
        [JsonProperty(PropertyName = "estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)] public int? EstimatedExecutionTimeMilliseconds { get; set; }

        #endregion



        /// <summary>
        /// Instance access to the static tag. JsonIgnore keeps it out of the serialized object.
        /// </summary>
        [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

    /// <summary>
    /// Typed reference to a fixture change. It holds one string, normally "CHANGEFIXTURE:" followed
    /// by a GUID, and serialization and type conversion go through the listed converters.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcChangeFixture__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]

    public readonly struct SdcChangeFixture__Ref: ISdc__Ref
    { 


        /// <summary>
        /// Holds the Knuckle prefix followed by Guid.Empty's text. Equality looks only at the GUID
        /// part, so any reference of this type with that tail equals Empty whatever its prefix.
        /// </summary>
        public static SdcChangeFixture__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Prefix added by the string constructor when the given text has no colon, and always
        /// added by the Guid constructor.
        /// </summary>
        public const string Knuckle = "CHANGEFIXTURE";

        public static readonly Type TypeReferredTo = typeof(SdcChangeFixture);


        /// <summary>
        /// Passes the source text to the string constructor. If that text already contains a colon,
        /// it is kept unchanged, prefix included, so the cast does not check which instruction kind
        /// the reference names.
        /// </summary>
        public static explicit operator SdcChangeFixture__Ref(SdcMetILInstruction__Ref source)
        {
            return new SdcChangeFixture__Ref(source.AsString);
        }

        /// <summary>
        /// Widening goes the other way with the same text, so a fixture-change reference can be
        /// assigned where an instruction reference is expected.
        /// </summary>
        public static implicit operator SdcMetILInstruction__Ref(SdcChangeFixture__Ref source)
        {
            return new SdcMetILInstruction__Ref(source.AsString);
        }

        /// <summary>
        /// Same pass-through rule as the instruction-reference cast: text containing a colon is
        /// kept unchanged.
        /// </summary>
        public static explicit operator SdcChangeFixture__Ref(Sdc__Ref source)
        {
            return new SdcChangeFixture__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcChangeFixture__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// "1234" becomes "CHANGEFIXTURE:1234" and "X:1234" stays "X:1234". The tail is not checked
        /// to be a GUID until AsGuid parses it, and a null value throws at Contains.
        /// </summary>
        public SdcChangeFixture__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        /// <summary>
        /// Guid.ToString() with no format gives the lowercase hyphenated form, so this always
        /// produces prefix, colon and 36 characters.
        /// </summary>
        public SdcChangeFixture__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Each call draws a fresh random GUID. default(SdcChangeFixture__Ref) does not run this
        /// constructor and leaves AsString null, and GuidString then throws.
        /// </summary>
        public SdcChangeFixture__Ref()
            : this(Guid.NewGuid())
        {
        }


        public string AsString { get; init; }

        /// <summary>
        /// Parses only the tail. A tail that is not GUID text makes Guid.Parse throw
        /// FormatException.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Splits on every colon and keeps the last piece: "A:B:C" gives "C", and text with no
        /// colon is returned whole.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Compares tails with ordinal string equality, so "CHANGEFIXTURE:ab" equals "OTHER:ab".
        /// Upper- and lowercase forms of the same GUID do not match.
        /// </summary>
        public static bool operator ==(SdcChangeFixture__Ref lhs, SdcChangeFixture__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcChangeFixture__Ref lhs, SdcChangeFixture__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcChangeFixture__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Only a boxed SdcChangeFixture__Ref can be equal. A boxed reference of another kind
        /// returns false even when its GUID tail matches.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is SdcChangeFixture__Ref)
            {
                SdcChangeFixture__Ref subject = (SdcChangeFixture__Ref)obj;
                return Equals(subject);
            }

            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }
    }


    /// <summary>
    /// Tool-change record. It carries only a required ToolAssembly plus the shared optional arm,
    /// display name, estimated time and parameters.
    /// </summary>
    [JsonObject]

    public class SdcChangeTool
        : ISdcChangeTool
    {


        /// <summary>
        /// Tag for the tool-change kind. It has the same namespace and version suffix as the other
        /// records here.
        /// </summary>
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:ChangeTool-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "ChangeTool";


        /// <summary>
        /// Derived from the id on each read, not stored or serialized separately.
        /// </summary>
        [JsonIgnore] public Sdc__Ref Ref { get { return (Sdc__Ref)MetILInstructionRef; } }

        #region SdcChangeTool Properties

        /// <summary>
        /// Serialized as "_id" and defaults to the Empty instruction reference until it is assigned
        /// or read from JSON.
        /// </summary>
        [JsonProperty(PropertyName = "_id")] public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary>
        /// Must be present and non-null in incoming JSON, or Newtonsoft throws during
        /// deserialization.
        /// </summary>
        [JsonProperty(PropertyName = "toolAssembly", Required = Required.Always)] public SdcToolAssembly__Ref ToolAssembly { get; set; } = SdcToolAssembly__Ref.Empty;
        /// <summary>
        /// Not required. When the key is absent, the empty dictionary from the initializer remains.
        /// </summary>
        [JsonProperty(PropertyName = "additionalParameters")] public Dictionary<string, string> AdditionalParameters { get; set; } = new();

        #endregion

        public SdcChangeTool() { }

        /// <summary>
        /// Copies every settable property. Only AdditionalParameters gets a new instance, with the
        /// same keys and values.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcChangeTool()
            {
                MetILInstructionRef = MetILInstructionRef,
                Arm = Arm,
                ToolAssembly = ToolAssembly,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => (string)entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds,
                
            };
        }
        #region ISdcChangeTool Properties

        /// <summary>
        /// Typed uint? here, unlike the byte? arm on the fixture change, so any 32-bit unsigned
        /// value is accepted.
        /// </summary>
        [JsonProperty(PropertyName = "arm", NullValueHandling = NullValueHandling.Ignore)] public uint? Arm { get; set; }
        [JsonProperty(PropertyName = "displayName", NullValueHandling = NullValueHandling.Ignore)] public string? DisplayName { get; set; }
        [JsonProperty(PropertyName = "estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)] public int? EstimatedExecutionTimeMilliseconds { get; set; }

        #endregion



        [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

    /// <summary>
    /// Typed reference to a tool change, stored as "CHANGETOOL:" plus a GUID when built from a GUID
    /// or from colon-free text.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcChangeTool__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]

    public readonly struct SdcChangeTool__Ref: ISdc__Ref
    { 


        /// <summary>
        /// Built from Guid.Empty, so its AsString is the CHANGETOOL prefix followed by that GUID's
        /// text.
        /// </summary>
        public static SdcChangeTool__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Prefix used only when the constructor's input lacks a colon.
        /// </summary>
        public const string Knuckle = "CHANGETOOL";

        public static readonly Type TypeReferredTo = typeof(SdcChangeTool);


        public static explicit operator SdcChangeTool__Ref(SdcMetILInstruction__Ref source)
        {
            return new SdcChangeTool__Ref(source.AsString);
        }

        public static implicit operator SdcMetILInstruction__Ref(SdcChangeTool__Ref source)
        {
            return new SdcMetILInstruction__Ref(source.AsString);
        }

        public static explicit operator SdcChangeTool__Ref(Sdc__Ref source)
        {
            return new SdcChangeTool__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcChangeTool__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// "5f0e…" without a colon gains the "CHANGETOOL:" prefix. Text such as "HOME:5f0e…" keeps
        /// its own prefix, because any colon skips the prefixing.
        /// </summary>
        public SdcChangeTool__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        /// <summary>
        /// Always writes the prefix, whatever the GUID.
        /// </summary>
        public SdcChangeTool__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// `new SdcChangeTool__Ref()` yields a new unique id each time, while `default` yields one
        /// with null text.
        /// </summary>
        public SdcChangeTool__Ref()
            : this(Guid.NewGuid())
        {
        }


        public string AsString { get; init; }

        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// For "CHANGETOOL:abc" this returns "abc". Equality, hashing and AsGuid all read this
        /// value.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// The prefix is ignored, so references built from "CHANGETOOL:abc" and "X:abc" compare
        /// equal.
        /// </summary>
        public static bool operator ==(SdcChangeTool__Ref lhs, SdcChangeTool__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcChangeTool__Ref lhs, SdcChangeTool__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcChangeTool__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Returns false for null and for any other boxed type, including the general Sdc__Ref.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is SdcChangeTool__Ref)
            {
                SdcChangeTool__Ref subject = (SdcChangeTool__Ref)obj;
                return Equals(subject);
            }

            return false;
        }

        /// <summary>
        /// Hashes the same tail that equality compares, so equal references land in the same hash
        /// bucket.
        /// </summary>
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
    }


    /// <summary>
    /// Generic-command record, named by a required FirILName string and carrying no arm.
    /// </summary>
    [JsonObject]

    public class SdcGenericCommand
        : ISdcGenericCommand
    {


        /// <summary>
        /// Tag for the generic-command kind.
        /// </summary>
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:GenericCommand-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "GenericCommand";


        [JsonIgnore] public Sdc__Ref Ref { get { return (Sdc__Ref)MetILInstructionRef; } }

        #region SdcGenericCommand Properties

        [JsonProperty(PropertyName = "_id")] public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary>
        /// An empty string is the in-code default. Incoming JSON must supply the key with a
        /// non-null value.
        /// </summary>
        [JsonProperty(PropertyName = "firILName", Required = Required.Always)] public string FirILName { get; set; } = "";
        [JsonProperty(PropertyName = "additionalParameters")] public Dictionary<string, string> AdditionalParameters { get; set; } = new();

        #endregion

        public SdcGenericCommand() { }

        /// <summary>
        /// Strings and nullable values are copied directly, and only the parameter dictionary is
        /// rebuilt.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcGenericCommand()
            {
                MetILInstructionRef = MetILInstructionRef,
                FirILName = FirILName,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => (string)entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds,
                
            };
        }
        #region ISdcGenericCommand Properties

        /// <summary>
        /// Written only when not null.
        /// </summary>
        [JsonProperty(PropertyName = "displayName", NullValueHandling = NullValueHandling.Ignore)] public string? DisplayName { get; set; }
        [JsonProperty(PropertyName = "estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)] public int? EstimatedExecutionTimeMilliseconds { get; set; }

        #endregion



        [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

    /// <summary>
    /// Typed reference to a generic command, normally "GENERICCOMMAND:" plus a GUID.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcGenericCommand__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]

    public readonly struct SdcGenericCommand__Ref: ISdc__Ref
    { 


        /// <summary>
        /// The Guid.Empty reference for this kind, built through the Guid constructor.
        /// </summary>
        public static SdcGenericCommand__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Prefix for references to generic commands.
        /// </summary>
        public const string Knuckle = "GENERICCOMMAND";

        public static readonly Type TypeReferredTo = typeof(SdcGenericCommand);


        public static explicit operator SdcGenericCommand__Ref(SdcMetILInstruction__Ref source)
        {
            return new SdcGenericCommand__Ref(source.AsString);
        }

        public static implicit operator SdcMetILInstruction__Ref(SdcGenericCommand__Ref source)
        {
            return new SdcMetILInstruction__Ref(source.AsString);
        }

        public static explicit operator SdcGenericCommand__Ref(Sdc__Ref source)
        {
            return new SdcGenericCommand__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcGenericCommand__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// "abc" becomes "GENERICCOMMAND:abc". Input already holding a colon is stored verbatim.
        /// </summary>
        public SdcGenericCommand__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcGenericCommand__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        public SdcGenericCommand__Ref()
            : this(Guid.NewGuid())
        {
        }


        public string AsString { get; init; }

        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Text after the last colon. With no colon the whole string is returned.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Ordinal comparison of tails: "GENERICCOMMAND:AB" and "GENERICCOMMAND:ab" are not equal.
        /// </summary>
        public static bool operator ==(SdcGenericCommand__Ref lhs, SdcGenericCommand__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcGenericCommand__Ref lhs, SdcGenericCommand__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcGenericCommand__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Unboxes and defers to the typed Equals, so the same tail rule applies.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is SdcGenericCommand__Ref)
            {
                SdcGenericCommand__Ref subject = (SdcGenericCommand__Ref)obj;
                return Equals(subject);
            }

            return false;
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
    }


    /// <summary>
    /// Home record. Apart from the id, it holds only the optional display name, estimated time and
    /// parameters.
    /// </summary>
    [JsonObject]

    public class SdcHome
        : ISdcHome
    {


        /// <summary>
        /// Tag for the home kind.
        /// </summary>
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:Home-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "Home";


        [JsonIgnore] public Sdc__Ref Ref { get { return (Sdc__Ref)MetILInstructionRef; } }

        #region SdcHome Properties

        [JsonProperty(PropertyName = "_id")] public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary>
        /// Optional. The initializer leaves an empty dictionary when the key is absent.
        /// </summary>
        [JsonProperty(PropertyName = "additionalParameters")] public Dictionary<string, string> AdditionalParameters { get; set; } = new();

        #endregion

        public SdcHome() { }

        /// <summary>
        /// Only the id, display name, estimated time and a new copy of the parameter dictionary are
        /// set on the clone.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcHome()
            {
                MetILInstructionRef = MetILInstructionRef,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => (string)entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds,
                
            };
        }
        #region ISdcHome Properties

        [JsonProperty(PropertyName = "displayName", NullValueHandling = NullValueHandling.Ignore)] public string? DisplayName { get; set; }
        [JsonProperty(PropertyName = "estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)] public int? EstimatedExecutionTimeMilliseconds { get; set; }

        #endregion



        /// <summary>
        /// Returns the static tag and is not serialized.
        /// </summary>
        [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

    /// <summary>
    /// Typed reference to a home instruction, normally "HOME:" plus a GUID.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcHome__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]

    public readonly struct SdcHome__Ref: ISdc__Ref
    { 


        public static SdcHome__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Prefix for references to home instructions.
        /// </summary>
        public const string Knuckle = "HOME";

        public static readonly Type TypeReferredTo = typeof(SdcHome);


        public static explicit operator SdcHome__Ref(SdcMetILInstruction__Ref source)
        {
            return new SdcHome__Ref(source.AsString);
        }

        public static implicit operator SdcMetILInstruction__Ref(SdcHome__Ref source)
        {
            return new SdcMetILInstruction__Ref(source.AsString);
        }

        public static explicit operator SdcHome__Ref(Sdc__Ref source)
        {
            return new SdcHome__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcHome__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// "42" becomes "HOME:42". That value builds fine, but AsGuid on it throws because "42" is
        /// not GUID text.
        /// </summary>
        public SdcHome__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcHome__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Chains to the Guid constructor with a new random GUID, so each `new SdcHome__Ref()` is
        /// distinct.
        /// </summary>
        public SdcHome__Ref()
            : this(Guid.NewGuid())
        {
        }


        public string AsString { get; init; }

        /// <summary>
        /// Guid.Parse of the tail, which throws FormatException when the tail is not a GUID.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Compares tails only, so two home references with different prefixes but the same tail
        /// are equal.
        /// </summary>
        public static bool operator ==(SdcHome__Ref lhs, SdcHome__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcHome__Ref lhs, SdcHome__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcHome__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            if (obj is SdcHome__Ref)
            {
                SdcHome__Ref subject = (SdcHome__Ref)obj;
                return Equals(subject);
            }

            return false;
        }

        /// <summary>
        /// Agrees with equality, because both use the tail alone.
        /// </summary>
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
    }


    /// <summary>
    /// Manual measure-point record. It requires a prompt, bucket, nominal surface point, tool end
    /// index and index in bucket, and it holds optional joint positions keyed by string.
    /// </summary>
    [JsonObject]

    public class SdcManualMeasurePoint
        : ISdcManualMeasurePoint
    {


        /// <summary>
        /// Tag for the manual measure-point kind.
        /// </summary>
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:ManualMeasurePoint-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "ManualMeasurePoint";


        [JsonIgnore] public Sdc__Ref Ref { get { return (Sdc__Ref)MetILInstructionRef; } }

        #region SdcManualMeasurePoint Properties

        [JsonProperty(PropertyName = "_id")] public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary>
        /// Interface-typed and required. In code it starts as a new SdcPrompt.
        /// </summary>
        [JsonProperty(PropertyName = "prompt", Required = Required.Always)] public ISdcPrompt Prompt { get; set; } = new SdcPrompt();
        /// <summary>
        /// String-keyed doubles. Not required, so it stays empty when the key is absent.
        /// </summary>
        [JsonProperty(PropertyName = "specifiedJointPositions")] public Dictionary<string, double> SpecifiedJointPositions { get; set; } = new();
        /// <summary>
        /// Required in JSON. In code the default is an empty string.
        /// </summary>
        [JsonProperty(PropertyName = "bucket", Required = Required.Always)] public string Bucket { get; set; } = "";
        /// <summary>
        /// Interface-typed and required. In code it defaults to a new SdcSurfacePoint.
        /// </summary>
        [JsonProperty(PropertyName = "nominalSurfacePoint", Required = Required.Always)] public ISdcSurfacePoint NominalSurfacePoint { get; set; } = new SdcSurfacePoint();
        [JsonProperty(PropertyName = "additionalParameters")] public Dictionary<string, string> AdditionalParameters { get; set; } = new();

        #endregion

        public SdcManualMeasurePoint() { }

        /// <summary>
        /// Unlike the other records, this clones the prompt and surface point through ICloneable,
        /// so each must implement it or the cast throws InvalidCastException. It also rebuilds both
        /// dictionaries, while value-typed and string fields are copied directly.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcManualMeasurePoint()
            {
                MetILInstructionRef = MetILInstructionRef,
                Arm = Arm,
                ToolEndIndex = ToolEndIndex,
                Prompt = (ISdcPrompt)((ICloneable)Prompt).Clone(),
                SpecifiedJointPositions = SpecifiedJointPositions.ToDictionary(entry => entry.Key, entry => (double)entry.Value),
                Bucket = Bucket,
                IndexInBucket = IndexInBucket,
                NominalSurfacePoint = (ISdcSurfacePoint)((ICloneable)NominalSurfacePoint).Clone(),
                UseNominalCalibration = UseNominalCalibration,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => (string)entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds,
                
            };
        }
        #region ISdcManualMeasurePoint Properties

        [JsonProperty(PropertyName = "arm", NullValueHandling = NullValueHandling.Ignore)] public uint? Arm { get; set; }
        /// <summary>
        /// A non-nullable uint with Required.Always: incoming JSON must supply it, and in code it
        /// starts at 0.
        /// </summary>
        [JsonProperty(PropertyName = "toolEndIndex", Required = Required.Always)] public uint ToolEndIndex { get; set; }
        /// <summary>
        /// Also required and non-nullable, starting at 0 when the object is built in code.
        /// </summary>
        [JsonProperty(PropertyName = "indexInBucket", Required = Required.Always)] public uint IndexInBucket { get; set; }
        /// <summary>
        /// Three states: true, false, or null, which is left out of the JSON.
        /// </summary>
        [JsonProperty(PropertyName = "useNominalCalibration", NullValueHandling = NullValueHandling.Ignore)] public bool? UseNominalCalibration { get; set; }
        [JsonProperty(PropertyName = "displayName", NullValueHandling = NullValueHandling.Ignore)] public string? DisplayName { get; set; }
        [JsonProperty(PropertyName = "estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)] public int? EstimatedExecutionTimeMilliseconds { get; set; }

        #endregion



        /// <summary>
        /// Instance access to the tag, excluded from serialization.
        /// </summary>
        [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
    }


}

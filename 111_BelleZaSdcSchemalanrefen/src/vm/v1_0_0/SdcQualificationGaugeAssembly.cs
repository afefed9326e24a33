#pragma warning disable 0108

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    /// <summary>
    /// Newtonsoft.Json writes each public property under its JsonProperty name. The properties
    /// marked JsonRequired (machineAssembly, name and readOnly) must be present in the JSON, or
    /// deserialisation fails.
    /// </summary>
    [JsonObject]
    public class SdcQualificationGaugeAssembly :
    
        ISdcQualificationGaugeAssembly
    {

        /// <summary>
        /// SdcJsonType returns this constant, so every instance reports the same type tag.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType         = "lanrefen.vm:QualificationGaugeAssembly-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName           = "QualificationGaugeAssembly";


        /// <summary>
        /// Gives the object's own _id as the general reference type, using the implicit conversion
        /// defined on the reference struct below. It builds a new Sdc__Ref from the same string.
        /// JsonIgnore keeps the id from being written a second time beside "_id".
        /// </summary>
        [JsonIgnore]
        public Sdc__Ref Ref
        {
            get => QualificationGaugeAssemblyRef;
        }

        /// <summary>
        /// Starts as the shared Empty reference, so an object made in code has no fresh id until
        /// one is assigned. When a JSON "_id" is read, it replaces this default.
        /// </summary>
        [JsonProperty("_id")]
        public SdcQualificationGaugeAssembly__Ref   QualificationGaugeAssemblyRef          { get; set; } = SdcQualificationGaugeAssembly__Ref.Empty;

        /// <summary>
        /// The default Empty only applies to objects built in code. JSON input must carry
        /// "machineAssembly", or deserialisation fails.
        /// </summary>
        [JsonProperty("machineAssembly")]
        [JsonRequired]
        public SdcMachineAssembly__Ref              MachineAssembly                        { get; set; } = SdcMachineAssembly__Ref.Empty;

        /// <summary>
        /// Starts as an empty dictionary rather than null because Clone calls ToDictionary on it,
        /// and ToDictionary needs a non-null source.
        /// </summary>
        [JsonProperty("instances")]
        public Dictionary<string, ISdcComponentInstance>    Instances                      { get; set; } = new Dictionary<string, ISdcComponentInstance>();

        /// <summary>
        /// Required in JSON. An object built in code starts with an empty string.
        /// </summary>
        [JsonProperty("name")]
        [JsonRequired]
        public string                               Name                                   { get; set; } = "";

        /// <summary>
        /// Clone copies this the same way as Instances: a new dictionary whose values are the same
        /// object references.
        /// </summary>
        [JsonProperty("attributes")]
        public Dictionary<string, ISdcBusinessEntityAbstract>       Attributes             { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();

        [JsonProperty("parameterDeclarations")]
        public Dictionary<string, ISdcDataObjectAbstract>   ParameterDeclarations          { get; set; } = new Dictionary<string, ISdcDataObjectAbstract>();

        [JsonProperty("parameterValues")]
        public Dictionary<string, ISdcDataObjectAbstract>   ParameterValues                { get; set; } = new Dictionary<string, ISdcDataObjectAbstract>();

        [JsonProperty("ports")]
        public Dictionary<string, ISdcPort>         Ports                                  { get; set; } = new Dictionary<string, ISdcPort>();


        /// <summary>
        /// A public parameterless constructor, which Newtonsoft.Json and the object initializer in
        /// Clone can use.
        /// </summary>
        public SdcQualificationGaugeAssembly()
        {
        }

        /// <summary>
        /// Reference structs, doubles, the bool and the string are copied by value. StemVector,
        /// both timestamps, ControllerInformation and DerivedFrom are each cloned when not null and
        /// cast back to their interface. Null stays null. Each dictionary becomes a new dictionary
        /// with the same keys and the same value objects. Adding or removing keys in the copy
        /// leaves the original alone, but changing a shared value object shows in both.
        /// </summary>
        public virtual object Clone() 
        {
            return new SdcQualificationGaugeAssembly(){ 
                                                               QualificationGaugeAssemblyRef      = QualificationGaugeAssemblyRef                   // This gets the link
                                                             , MachineAssembly                    = MachineAssembly                                 // This gets the link
                                                             , Diameter                           = Diameter                                        // As is
                                                             , StemLength                         = StemLength                                      // As is
                                                             , ConeHeight                         = ConeHeight                                      // As is
                                                             , ConeMajorDiameter                  = ConeMajorDiameter                               // As is
                                                             , ConeMinorDiameter                  = ConeMinorDiameter                               // As is
                                                             , StemVector                         = StemVector != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)StemVector.Clone() : null
                                                             , CreationTimestamp                  = CreationTimestamp != null ? (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)CreationTimestamp.Clone() : null
                                                             , LastModifiedTimestamp              = LastModifiedTimestamp != null ? (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)LastModifiedTimestamp.Clone() : null
                                                             , ControllerInformation              = ControllerInformation != null ? (ISdcControllerInformation)ControllerInformation.Clone() : null
                                                             , ReadOnly                           = ReadOnly                                        // As is
                                                             , Instances                          = Instances.ToDictionary(entry => entry.Key, entry => entry.Value)
                                                             , Name                               = Name                                            // As is
                                                             , Attributes                         = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value)
                                                             , DerivedFrom                        = DerivedFrom != null ? (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)DerivedFrom.Clone() : null
                                                             , ParameterDeclarations              = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value)
                                                             , ParameterValues                    = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value)
                                                             , Ports                              = Ports.ToDictionary(entry => entry.Key, entry => entry.Value)
            };
        }

        /// <summary>
        /// This and the other NullValueHandling.Ignore properties are left out of the output when
        /// null. A JSON null for them is skipped on read, so the current value stays.
        /// </summary>
        [JsonProperty("diameter", NullValueHandling = NullValueHandling.Ignore)]
        public Nullable<double>                     Diameter                               { get; set; }

        [JsonProperty("stemLength", NullValueHandling = NullValueHandling.Ignore)]
        public Nullable<double>                     StemLength                             { get; set; }

        [JsonProperty("coneHeight", NullValueHandling = NullValueHandling.Ignore)]
        public Nullable<double>                     ConeHeight                             { get; set; }

        [JsonProperty("coneMajorDiameter", NullValueHandling = NullValueHandling.Ignore)]
        public Nullable<double>                     ConeMajorDiameter                      { get; set; }

        [JsonProperty("coneMinorDiameter", NullValueHandling = NullValueHandling.Ignore)]
        public Nullable<double>                     ConeMinorDiameter                      { get; set; }

        /// <summary>
        /// Clone copies this through its own Clone method, not by sharing the reference.
        /// </summary>
        [JsonProperty("stemVector", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcVector3                          StemVector                             { get; set; }

        [JsonProperty("creationTimestamp", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDateTime                         CreationTimestamp                      { get; set; }

        [JsonProperty("lastModifiedTimestamp", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDateTime                         LastModifiedTimestamp                  { get; set; }

        [JsonProperty("controllerInformation", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcControllerInformation            ControllerInformation                  { get; set; }

        /// <summary>
        /// Required in JSON even though a bool has a default of false in code.
        /// </summary>
        [JsonProperty("readOnly")]
        [JsonRequired]
        public bool                                 ReadOnly                               { get; set; }

        [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDerivedFromAbstract              DerivedFrom                            { get; set; }

        /// <summary>
        /// Not written to JSON. It always returns SdcStaticJsonType.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType
        {
            get => SdcStaticJsonType;
        }
    }

    /// <summary>
    /// The TypeConverter and JsonConverter attributes send string conversion and JSON reading and
    /// writing of this struct through the named shared converters.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcQualificationGaugeAssembly__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcQualificationGaugeAssembly__Ref :
    
        ISdc__Ref
        
    {

        /// <summary>
        /// The same prefix text is written as a literal in the constructors, so changing this
        /// constant alone does not change the references they build.
        /// </summary>
        public const string Knuckle = "QUALIFICATIONGAUGEASSEMBLY";

        /// <summary>
        /// Narrowing conversion from a broader reference type. The whole source string goes to the
        /// string constructor. Because it already contains a colon, it is kept as is, with its
        /// original prefix. Nothing checks that the prefix is QUALIFICATIONGAUGEASSEMBLY.
        /// </summary>
        public static explicit operator SdcQualificationGaugeAssembly__Ref(SdcHardwareAssembly__Ref source)
        {
            return new SdcQualificationGaugeAssembly__Ref(source.AsString);
        }

        /// <summary>
        /// Widening conversion. It passes the full string, prefix included, to the target type's
        /// string constructor.
        /// </summary>
        public static implicit operator SdcHardwareAssembly__Ref(SdcQualificationGaugeAssembly__Ref source)
        {
            return new SdcHardwareAssembly__Ref(source.AsString);
        }

        public static explicit operator SdcQualificationGaugeAssembly__Ref(SdcAssembly__Ref source)
        {
            return new SdcQualificationGaugeAssembly__Ref(source.AsString);
        }

        public static implicit operator SdcAssembly__Ref(SdcQualificationGaugeAssembly__Ref source)
        {
            return new SdcAssembly__Ref(source.AsString);
        }

        public static explicit operator SdcQualificationGaugeAssembly__Ref(SdcComponent__Ref source)
        {
            return new SdcQualificationGaugeAssembly__Ref(source.AsString);
        }

        public static implicit operator SdcComponent__Ref(SdcQualificationGaugeAssembly__Ref source)
        {
            return new SdcComponent__Ref(source.AsString);
        }

        public static explicit operator SdcQualificationGaugeAssembly__Ref(SdcHasPorts__Ref source)
        {
            return new SdcQualificationGaugeAssembly__Ref(source.AsString);
        }

        public static implicit operator SdcHasPorts__Ref(SdcQualificationGaugeAssembly__Ref source)
        {
            return new SdcHasPorts__Ref(source.AsString);
        }

        public static explicit operator SdcQualificationGaugeAssembly__Ref(Sdc__Ref source)
        {
            return new SdcQualificationGaugeAssembly__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcQualificationGaugeAssembly__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// A value with no colon gets the prefix: "1234" becomes "QUALIFICATIONGAUGEASSEMBLY:1234".
        /// A value with any colon is stored unchanged: "X:1234" stays "X:1234". A null value throws
        /// when Contains is called on it.
        /// </summary>
        public SdcQualificationGaugeAssembly__Ref( string value )
        {
            if( value.Contains( ":" ) )
            {
                AsString = value;
                return;
            }
            AsString = $"QUALIFICATIONGAUGEASSEMBLY:{value}";
        }

        /// <summary>
        /// Guid.ToString() with no format argument gives the hyphenated 36-character form, so the
        /// stored text is the prefix, a colon and that form.
        /// </summary>
        public SdcQualificationGaugeAssembly__Ref( Guid source )
        {
            AsString = $"QUALIFICATIONGAUGEASSEMBLY:{source.ToString()}";
        }

        /// <summary>
        /// Each call to new with no arguments gets a fresh random Guid.
        /// default(SdcQualificationGaugeAssembly__Ref) does not run this constructor, so it leaves
        /// AsString null.
        /// </summary>
        public SdcQualificationGaugeAssembly__Ref() : this( Guid.NewGuid() )
        {
        }

        /// <summary>
        /// Init-only: it is set by a constructor or an object initializer and cannot change
        /// afterwards, which keeps the hash stable for use as a dictionary key.
        /// </summary>
        public string AsString
        {
            get;
            init;
        }

        /// <summary>
        /// Parses GuidString. It throws FormatException when the text after the last colon is not a
        /// GUID, as for a reference built from "1234".
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid
        {
            get => Guid.Parse( GuidString );
        }

        /// <summary>
        /// Takes the text after the last colon: "A:B:C" gives "C", a string with no colon gives the
        /// whole string, and a string ending in a colon gives an empty string. A null AsString
        /// throws.
        /// </summary>
        public string GuidString
        {
            get => AsString.Split( ':' ).Last();
        }

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Only the id part is compared: "QUALIFICATIONGAUGEASSEMBLY:x" and "OTHER:x" are equal.
        /// </summary>
        public static bool operator ==(SdcQualificationGaugeAssembly__Ref lhs, SdcQualificationGaugeAssembly__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcQualificationGaugeAssembly__Ref lhs, SdcQualificationGaugeAssembly__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcQualificationGaugeAssembly__Ref other) => GuidString == other.GuidString;
        /// <summary>
        /// True only when the object is a boxed reference of this same struct type. A boxed
        /// reference of another type with the same id gives false.
        /// </summary>
        public override bool Equals(object? obj) =>
            (obj is SdcQualificationGaugeAssembly__Ref t)
            ?   Equals(t)
            :   false;
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => GuidString.GetHashCode();

        /// <summary>
        /// Built once from Guid.Empty when the type is first used. It serves as the default value
        /// of QualificationGaugeAssemblyRef.
        /// </summary>
        public static SdcQualificationGaugeAssembly__Ref Empty = new SdcQualificationGaugeAssembly__Ref( Guid.Empty );
        /// <summary>
        /// Records the class that this reference type names.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof( SdcQualificationGaugeAssembly );
    }

    /// <summary>
    /// Uses the same pattern as the struct above, with the prefix QUALIFICATIONGAUGE. Its
    /// conversions cover abstract hardware, part, component, has-ports and the base reference type.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcQualificationGauge__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcQualificationGauge__Ref :
    
        ISdc__Ref
        
    {

        public const string Knuckle = "QUALIFICATIONGAUGE";

        /// <summary>
        /// Narrowing conversion. The source string keeps its own prefix because it contains a
        /// colon.
        /// </summary>
        public static explicit operator SdcQualificationGauge__Ref(SdcAbstractHardware__Ref source)
        {
            return new SdcQualificationGauge__Ref(source.AsString);
        }

        public static implicit operator SdcAbstractHardware__Ref(SdcQualificationGauge__Ref source)
        {
            return new SdcAbstractHardware__Ref(source.AsString);
        }

        public static explicit operator SdcQualificationGauge__Ref(SdcPart__Ref source)
        {
            return new SdcQualificationGauge__Ref(source.AsString);
        }

        public static implicit operator SdcPart__Ref(SdcQualificationGauge__Ref source)
        {
            return new SdcPart__Ref(source.AsString);
        }

        public static explicit operator SdcQualificationGauge__Ref(SdcComponent__Ref source)
        {
            return new SdcQualificationGauge__Ref(source.AsString);
        }

        public static implicit operator SdcComponent__Ref(SdcQualificationGauge__Ref source)
        {
            return new SdcComponent__Ref(source.AsString);
        }

        public static explicit operator SdcQualificationGauge__Ref(SdcHasPorts__Ref source)
        {
            return new SdcQualificationGauge__Ref(source.AsString);
        }

        public static implicit operator SdcHasPorts__Ref(SdcQualificationGauge__Ref source)
        {
            return new SdcHasPorts__Ref(source.AsString);
        }

        public static explicit operator SdcQualificationGauge__Ref(Sdc__Ref source)
        {
            return new SdcQualificationGauge__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcQualificationGauge__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// A value with no colon becomes "QUALIFICATIONGAUGE:value". A value with a colon is kept
        /// whole. A null value throws.
        /// </summary>
        public SdcQualificationGauge__Ref( string value )
        {
            if( value.Contains( ":" ) )
            {
                AsString = value;
                return;
            }
            AsString = $"QUALIFICATIONGAUGE:{value}";
        }

        public SdcQualificationGauge__Ref( Guid source )
        {
            AsString = $"QUALIFICATIONGAUGE:{source.ToString()}";
        }

        /// <summary>
        /// Gives a fresh Guid on each new with no arguments. default(...) skips this constructor
        /// and leaves AsString null.
        /// </summary>
        public SdcQualificationGauge__Ref() : this( Guid.NewGuid() )
        {
        }

        public string AsString
        {
            get;
            init;
        }

        [JsonIgnore]
        public Guid AsGuid
        {
            // Throws FormatException when the id part is not a GUID.
            get => Guid.Parse( GuidString );
        }

        public string GuidString
        {
            // Takes the text after the last colon. This is the only part that equality and hashing
            // look at.
            get => AsString.Split( ':' ).Last();
        }

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// The prefix is ignored: two references with different prefixes but the same id compare
        /// equal.
        /// </summary>
        public static bool operator ==(SdcQualificationGauge__Ref lhs, SdcQualificationGauge__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcQualificationGauge__Ref lhs, SdcQualificationGauge__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcQualificationGauge__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj) =>
            (obj is SdcQualificationGauge__Ref t)
            ?   Equals(t)
            :   false;
        public override int GetHashCode() => GuidString.GetHashCode();

        /// <summary>
        /// Created from Guid.Empty the first time the type is used.
        /// </summary>
        public static SdcQualificationGauge__Ref Empty = new SdcQualificationGauge__Ref( Guid.Empty );
        public static readonly Type TypeReferredTo = typeof( SdcQualificationGauge );
    }


    /// <summary>
    /// Holds a required integer ToolEndId and a map of joint angles keyed by name. toolEndId must
    /// be present in the JSON, or deserialisation fails.
    /// </summary>
    [JsonObject]
    public class SdcReferenceConfiguration :
    
        ISdcReferenceConfiguration
    {

        [JsonIgnore]
        public const string SdcStaticJsonType         = "lanrefen.vm:ReferenceConfiguration-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName           = "ReferenceConfiguration";


        /// <summary>
        /// Starts empty rather than null because Clone calls ToDictionary on it.
        /// </summary>
        [JsonProperty("jointAngles")]
        public Dictionary<string, double>           JointAngles                            { get; set; } = new Dictionary<string, double>();


        public SdcReferenceConfiguration()
        {
        }

        /// <summary>
        /// Because the dictionary values are doubles, the new dictionary holds copied numbers. The
        /// clone therefore shares no mutable state with the original.
        /// </summary>
        public virtual object Clone() 
        {
            return new SdcReferenceConfiguration(){ 
                                                               ToolEndId                          = ToolEndId                                       // As is
                                                             , JointAngles                        = JointAngles.ToDictionary(entry => entry.Key, entry => entry.Value)
            };
        }

        /// <summary>
        /// Required in JSON. In code it starts at 0 until it is set.
        /// </summary>
        [JsonProperty("toolEndId")]
        [JsonRequired]
        public int                                  ToolEndId                              { get; set; }

        /// <summary>
        /// Not written to JSON. It always returns SdcStaticJsonType.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType
        {
            get => SdcStaticJsonType;
        }
    }

    /// <summary>
    /// Follows the same reference pattern with the prefix REFERENCECONFIGURATION. It converts only
    /// to and from the base reference type.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcReferenceConfiguration__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcReferenceConfiguration__Ref :
    
        ISdc__Ref
        
    {

        public const string Knuckle = "REFERENCECONFIGURATION";

        /// <summary>
        /// The string keeps whatever prefix the base reference carries.
        /// </summary>
        public static explicit operator SdcReferenceConfiguration__Ref(Sdc__Ref source)
        {
            return new SdcReferenceConfiguration__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcReferenceConfiguration__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// A value with no colon becomes "REFERENCECONFIGURATION:value". A value with a colon is
        /// kept whole. A null value throws.
        /// </summary>
        public SdcReferenceConfiguration__Ref( string value )
        {
            if( value.Contains( ":" ) )
            {
                AsString = value;
                return;
            }
            AsString = $"REFERENCECONFIGURATION:{value}";
        }

        public SdcReferenceConfiguration__Ref( Guid source )
        {
            AsString = $"REFERENCECONFIGURATION:{source.ToString()}";
        }

        /// <summary>
        /// Gives a fresh Guid on each new with no arguments. default(...) leaves AsString null.
        /// </summary>
        public SdcReferenceConfiguration__Ref() : this( Guid.NewGuid() )
        {
        }

        public string AsString
        {
            get;
            init;
        }

        [JsonIgnore]
        public Guid AsGuid
        {
            // Throws FormatException when the id part is not a GUID.
            get => Guid.Parse( GuidString );
        }

        public string GuidString
        {
            // Takes the text after the last colon. Equality and hashing use this part.
            get => AsString.Split( ':' ).Last();
        }

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// The prefix is ignored: two references with different prefixes but the same id compare
        /// equal.
        /// </summary>
        public static bool operator ==(SdcReferenceConfiguration__Ref lhs, SdcReferenceConfiguration__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcReferenceConfiguration__Ref lhs, SdcReferenceConfiguration__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcReferenceConfiguration__Ref other) => GuidString == other.GuidString;
        /// <summary>
        /// False for any object that is not a boxed SdcReferenceConfiguration__Ref.
        /// </summary>
        public override bool Equals(object? obj) =>
            (obj is SdcReferenceConfiguration__Ref t)
            ?   Equals(t)
            :   false;
        public override int GetHashCode() => GuidString.GetHashCode();

        /// <summary>
        /// Created from Guid.Empty the first time the type is used.
        /// </summary>
        public static SdcReferenceConfiguration__Ref Empty = new SdcReferenceConfiguration__Ref( Guid.Empty );
        public static readonly Type TypeReferredTo = typeof( SdcReferenceConfiguration );
    }

}

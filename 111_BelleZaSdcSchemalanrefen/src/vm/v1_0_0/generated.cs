/*
 * Defines a JSON-mapped machine assembly record and two identifier structs that refer to records
 * by a text of the form prefix, colon, id. SdcMachineAssembly holds keyed maps and optional nested
 * objects. Newtonsoft.Json reads and writes it through the property attributes, and Clone gives a
 * copy with fresh maps. Each reference struct builds its text from its Knuckle prefix and either a
 * Guid or a given string. It compares and hashes only by the text after the last colon, and
 * converts to and from other reference types by handing its whole text across.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Linq;
using System;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [JsonObject()]
    public class SdcMachineAssembly: ISdcMachineAssembly
    {
        /// <summary>
        /// Fixed type tag for this class; SdcJsonType at the end of the class returns it, so every
        /// instance reports the same value.
        /// </summary>
        [JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.vm:MachineAssembly-1.0.0";

        /// <summary>
        /// Exposes the record's own identifier as the general Sdc__Ref through the implicit
        /// conversion defined on SdcMachineAssembly__Ref.
        /// </summary>
        [JsonIgnore()]
        public Sdc__Ref Ref => MachineAssemblyRef;

        [JsonIgnore()]
        public const string SdcBareTypeName = "MachineAssembly";

        /// <summary>
        /// Serialized under "_id". It starts as Empty, a reference built from Guid.Empty, so a new
        /// object shares that identifier until another one is assigned.
        /// </summary>
        [JsonProperty("_id")]
        public SdcMachineAssembly__Ref MachineAssemblyRef { get; set; } = SdcMachineAssembly__Ref.Empty;

        /// <summary>
        /// Like the other maps, this starts empty rather than null. Clone calls ToDictionary on
        /// each map without a null check, so setting any of them to null makes Clone throw.
        /// </summary>
        [JsonProperty("homePosition")]
        public Dictionary<string, double> HomePosition { get; set; } =  new Dictionary<string, double>();

        [JsonProperty("instances")]
        public Dictionary<string, ISdcComponentInstance> Instances { get; set; } =  new Dictionary<string, ISdcComponentInstance>();

        /// <summary>
        /// Required.Always makes Newtonsoft.Json reject input where "name" is absent or null; the
        /// empty default only applies to objects built in code.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } =  "";

        [JsonProperty("attributes")]
        public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } =  new Dictionary<string, ISdcBusinessEntityAbstract>();

        [JsonProperty("parameterDeclarations")]
        public Dictionary<string, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } =  new Dictionary<string, ISdcDataObjectAbstract>();

        [JsonProperty("parameterValues")]
        public Dictionary<string, ISdcDataObjectAbstract> ParameterValues { get; set; } =  new Dictionary<string, ISdcDataObjectAbstract>();

        [JsonProperty("ports")]
        public Dictionary<string, ISdcPort> Ports { get; set; } =  new Dictionary<string, ISdcPort>();

        public virtual object Clone()
        {
            // The copy gets new maps, so adding or removing keys on it leaves the original alone.
            // ToDictionary copies values as they are, so component instances, attributes,
            // parameters and ports stay shared objects, while HomePosition's doubles are copied.
            // Optional nested objects are cloned through their own Clone and cast back, and null
            // stays null.
            return new SdcMachineAssembly
                {
                    MachineAssemblyRef = this.MachineAssemblyRef,
                    AccessibleVolume = AccessibleVolume == null ? null : (ISdcRange3)AccessibleVolume.Clone(),
                    HomePosition = HomePosition.ToDictionary(entry => entry.Key, entry => entry.Value),
                    Nature = Nature,
                    CreationTimestamp = CreationTimestamp == null ? null : (ISdcDateTime)CreationTimestamp.Clone(),
                    LastModifiedTimestamp = LastModifiedTimestamp == null ? null : (ISdcDateTime)LastModifiedTimestamp.Clone(),
                    ControllerInformation = ControllerInformation == null ? null : (ISdcControllerInformation)ControllerInformation.Clone(),
                    ReadOnly = ReadOnly,
                    Instances = Instances.ToDictionary(entry => entry.Key, entry => entry.Value),
                    Name = Name,
                    Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
                    DerivedFrom = DerivedFrom == null ? null : (ISdcDerivedFromAbstract)DerivedFrom.Clone(),
                    ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
                    ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
                    Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value),
                };
        }

        /// <summary>
        /// NullValueHandling.Ignore leaves the property out of the output when it is null; the
        /// other optional members below use the same setting.
        /// </summary>
        [JsonProperty("accessibleVolume", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcRange3 AccessibleVolume { get; set; }

        // SDC enum

        [JsonProperty("nature")]
        public SdcEnum_Nature__SdcMachineAssembly Nature { get; set; }

        [JsonProperty("creationTimestamp", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDateTime CreationTimestamp { get; set; }

        [JsonProperty("lastModifiedTimestamp", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDateTime LastModifiedTimestamp { get; set; }

        [JsonProperty("controllerInformation", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcControllerInformation ControllerInformation { get; set; }

        /// <summary>
        /// Required like "name": JSON without "readOnly" is rejected, even though the bool defaults
        /// to false in code.
        /// </summary>
        [JsonProperty("readOnly", Required = Required.Always)]
        public bool ReadOnly { get; set; }

        [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDerivedFromAbstract DerivedFrom { get; set; }

        [JsonIgnore()]
        public string SdcJsonType => SdcStaticJsonType;
    }

    /// <summary>
    /// Registers the reference type converter and JSON converter for this struct in place of
    /// default member-by-member handling.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMachineAssembly__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMachineAssembly__Ref: ISdc__Ref
    {
        /// <summary>
        /// Records the class this reference points at; Knuckle is the prefix written before the id.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcMachineAssembly);
        public const string Knuckle = "MACHINEASSEMBLY";

        /// <summary>
        /// Conversions from the other reference types are explicit and those to them are implicit.
        /// Each passes the full AsString across, so source text that contains a colon keeps its own
        /// prefix, because the string constructor stores such text unchanged.
        /// </summary>
        public static explicit operator SdcMachineAssembly__Ref(SdcHardwareAssembly__Ref source)
        {
            return new SdcMachineAssembly__Ref(source.AsString);
        }

        public static implicit operator SdcHardwareAssembly__Ref(SdcMachineAssembly__Ref source)
        {
            return new SdcHardwareAssembly__Ref(source.AsString);
        }
        public static explicit operator SdcMachineAssembly__Ref(SdcAssembly__Ref source)
        {
            return new SdcMachineAssembly__Ref(source.AsString);
        }

        public static implicit operator SdcAssembly__Ref(SdcMachineAssembly__Ref source)
        {
            return new SdcAssembly__Ref(source.AsString);
        }
        public static explicit operator SdcMachineAssembly__Ref(SdcComponent__Ref source)
        {
            return new SdcMachineAssembly__Ref(source.AsString);
        }

        public static implicit operator SdcComponent__Ref(SdcMachineAssembly__Ref source)
        {
            return new SdcComponent__Ref(source.AsString);
        }
        public static explicit operator SdcMachineAssembly__Ref(SdcHasPorts__Ref source)
        {
            return new SdcMachineAssembly__Ref(source.AsString);
        }

        public static implicit operator SdcHasPorts__Ref(SdcMachineAssembly__Ref source)
        {
            return new SdcHasPorts__Ref(source.AsString);
        }
        public static explicit operator SdcMachineAssembly__Ref(Sdc__Ref source)
        {
            return new SdcMachineAssembly__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcMachineAssembly__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// Built from Guid.Empty with this struct's prefix; MachineAssemblyRef uses it as its
        /// default.
        /// </summary>
        public static SdcMachineAssembly__Ref Empty = new SdcMachineAssembly__Ref(Guid.Empty);
        
        // Constructor.
        public SdcMachineAssembly__Ref(string value)
        {
            // Text that already contains a colon is stored whole, with no check that its prefix
            // equals Knuckle. For example, "MACHINE:abc" stays "MACHINE:abc", while "abc" becomes
            // "MACHINEASSEMBLY:abc". No GUID format check is made here either, so a non-GUID id
            // only fails later in AsGuid. A null value throws on Contains.
            if (value.Contains(":")) {
                this.AsString = value;

                return;
            }

            this.AsString = $"{Knuckle}:{value}";
        }

        // Constructor.
        public SdcMachineAssembly__Ref(Guid source)
        {
            this.AsString = $"{Knuckle}:{source.ToString()}";
        }

        // parameterless constructor

        public SdcMachineAssembly__Ref() : this(Guid.NewGuid()) {}
        
        /// <summary>
        /// Holds the full prefix:id text, which ToString returns. The parameterless constructor
        /// draws a new random Guid, but default(SdcMachineAssembly__Ref) bypasses it and leaves
        /// this null, and then GuidString and the comparisons throw.
        /// </summary>
        public string AsString { get; init;}

        /// <summary>
        /// Guid.Parse throws FormatException when the id part is not a GUID, for example for a
        /// reference built from "abc".
        /// </summary>
        [JsonIgnore()]
        public Guid AsGuid => Guid.Parse(this.GuidString);

        /// <summary>
        /// Takes the text after the last colon, so "A:B:c" yields "c". Equality and hashing use
        /// only this part.
        /// </summary>
        public string GuidString => $"{this.AsString.Split(':').Last()}";

        public override string ToString()
        {
            return $"{this.AsString}";
        }

        /// <summary>
        /// The prefix is ignored: a reference built from "MACHINE:x" equals one built from "x",
        /// since both give "x" as GuidString.
        /// </summary>
        public static bool operator == (SdcMachineAssembly__Ref lhs, SdcMachineAssembly__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator != (SdcMachineAssembly__Ref lhs, SdcMachineAssembly__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcMachineAssembly__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // Only a boxed SdcMachineAssembly__Ref can match. A boxed reference of another type
            // with the same id, such as an Sdc__Ref, gives false.
            if (obj is SdcMachineAssembly__Ref)
            {
                var that = (SdcMachineAssembly__Ref)obj;
                return this.Equals(that);
            }

            return false;
        }

        /// <summary>
        /// Hashes the same text that equality compares, so equal references hash alike, for example
        /// when used as dictionary keys.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    /// <summary>
    /// Same scheme as SdcMachineAssembly__Ref, with the MACHINE prefix and its own set of
    /// conversion targets.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMachine__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMachine__Ref: ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof(SdcMachine);
        public const string Knuckle = "MACHINE";

        /// <summary>
        /// Explicit from and implicit to the abstract hardware, part, component, has-ports and
        /// general reference types; the whole AsString is passed in each direction.
        /// </summary>
        public static explicit operator SdcMachine__Ref(SdcAbstractHardware__Ref source)
        {
            return new SdcMachine__Ref(source.AsString);
        }

        public static implicit operator SdcAbstractHardware__Ref(SdcMachine__Ref source)
        {
            return new SdcAbstractHardware__Ref(source.AsString);
        }
        public static explicit operator SdcMachine__Ref(SdcPart__Ref source)
        {
            return new SdcMachine__Ref(source.AsString);
        }

        public static implicit operator SdcPart__Ref(SdcMachine__Ref source)
        {
            return new SdcPart__Ref(source.AsString);
        }
        public static explicit operator SdcMachine__Ref(SdcComponent__Ref source)
        {
            return new SdcMachine__Ref(source.AsString);
        }

        public static implicit operator SdcComponent__Ref(SdcMachine__Ref source)
        {
            return new SdcComponent__Ref(source.AsString);
        }
        public static explicit operator SdcMachine__Ref(SdcHasPorts__Ref source)
        {
            return new SdcMachine__Ref(source.AsString);
        }

        public static implicit operator SdcHasPorts__Ref(SdcMachine__Ref source)
        {
            return new SdcHasPorts__Ref(source.AsString);
        }
        public static explicit operator SdcMachine__Ref(Sdc__Ref source)
        {
            return new SdcMachine__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcMachine__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// Built from Guid.Empty with the MACHINE prefix.
        /// </summary>
        public static SdcMachine__Ref Empty = new SdcMachine__Ref(Guid.Empty);
        
        // Constructor.
        public SdcMachine__Ref(string value)
        {
            // With no colon the prefix is added, so "abc" becomes "MACHINE:abc". Text with a colon
            // is stored as given, whatever its prefix.
            if (value.Contains(":")) {
                this.AsString = value;

                return;
            }

            this.AsString = $"{Knuckle}:{value}";
        }

        // Constructor.
        public SdcMachine__Ref(Guid source)
        {
            this.AsString = $"{Knuckle}:{source.ToString()}";
        }

        // parameterless constructor

        public SdcMachine__Ref() : this(Guid.NewGuid()) {}
        
        /// <summary>
        /// Full prefix:id text. It is null in default(SdcMachine__Ref), since only the constructors
        /// set it.
        /// </summary>
        public string AsString { get; init;}

        [JsonIgnore()]
        public Guid AsGuid => Guid.Parse(this.GuidString);

        /// <summary>
        /// Text after the last colon. It is the only part compared and hashed, so two machine
        /// references that differ only in prefix are equal.
        /// </summary>
        public string GuidString => $"{this.AsString.Split(':').Last()}";

        public override string ToString()
        {
            return $"{this.AsString}";
        }

        /// <summary>
        /// Compares ids only. For example, SdcMachine__Ref("x") == SdcMachine__Ref("OTHER:x") is
        /// true.
        /// </summary>
        public static bool operator == (SdcMachine__Ref lhs, SdcMachine__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator != (SdcMachine__Ref lhs, SdcMachine__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcMachine__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // Boxed references of other types never match, even with the same id.
            if (obj is SdcMachine__Ref)
            {
                var that = (SdcMachine__Ref)obj;
                return this.Equals(that);
            }

            return false;
        }

        public override int GetHashCode()
        {
            // Matches equality by hashing only the id text.
            return this.GuidString.GetHashCode();
        }
    }
}

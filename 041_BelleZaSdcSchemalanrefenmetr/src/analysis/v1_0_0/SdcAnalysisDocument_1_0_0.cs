/*
 * Models an analysis document for Newtonsoft JSON: references to a machine assembly and a MetIL
 * routine, a standard type, lists of datums, tolerances and operations, PMI shape data and string
 * pairs, with a reference struct that names a document by "ANALYSISDOCUMENT:<guid>" text. The
 * struct adds its prefix only to text without a colon, and compares and hashes only the text after
 * the last colon. Clone gives new containers holding the same elements, and clones the shape data
 * one level through ICloneable.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public class SdcAnalysisDocument :
        ISdcAnalysisDocument
    {

        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.analysis:AnalysisDocument-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "AnalysisDocument";
        [JsonIgnore]
        public Sdc__Ref Ref => (Sdc__Ref) AnalysisDocumentRef;


        [JsonProperty("_id")]
        public SdcAnalysisDocument__Ref AnalysisDocumentRef { get; set; } = SdcAnalysisDocument__Ref.Empty;

        /// <summary>
        /// JsonRequired makes deserialization throw when this is missing or null; the Empty default
        /// only covers objects built in code.
        /// </summary>
        [JsonProperty("machineAssembly")]
        [JsonRequired]
        public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;

        [JsonProperty("metILRoutine")]
        [JsonRequired]
        public SdcMetILRoutine__Ref MetILRoutine { get; set; } = SdcMetILRoutine__Ref.Empty;

        [JsonProperty("standardType")]
        public SdcEnum_StandardType__SdcAnalysisDocument StandardType { get; set; }

        /// <summary>
        /// A JSON null leaves the empty list in place, and a null list is left out of the output.
        /// </summary>
        [JsonProperty("datums", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcBaseDatum> Datums { get; set; } = new();

        [JsonProperty("tolerances", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcBaseTolerance> Tolerances { get; set; } = new();

        [JsonProperty("plusMinusDistanceTolerances", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcPlusMinusDistanceTolerance> PlusMinusDistanceTolerances { get; set; } = new();

        [JsonProperty("plusMinusAngleTolerances", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcPlusMinusAngleTolerance> PlusMinusAngleTolerances { get; set; } = new();

        [JsonProperty("pmiShapeData")]
        [JsonRequired]
        public ISdcPmiShapeData PmiShapeData { get; set; } = new SdcPmiShapeData();

        [JsonProperty("operations", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcBaseOperation> Operations { get; set; } = new();

        [JsonProperty("additionalData")]
        public Dictionary<string, string> AdditionalData { get; set; } = new();

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

        public SdcAnalysisDocument()
        {
        }

        public virtual object Clone()
        {
            // The copy can gain or lose entries without touching the original, but the datums,
            // tolerances and operations are the same objects. PmiShapeData throws
            // InvalidCastException if its type lacks ICloneable.
            return new SdcAnalysisDocument
            {
                AnalysisDocumentRef = AnalysisDocumentRef,
                MachineAssembly = MachineAssembly,
                MetILRoutine = MetILRoutine,
                StandardType = StandardType,
                Datums = Datums.ToList(),
                Tolerances = Tolerances.ToList(),
                PlusMinusDistanceTolerances = PlusMinusDistanceTolerances.ToList(),
                PlusMinusAngleTolerances = PlusMinusAngleTolerances.ToList(),
                PmiShapeData = (ISdcPmiShapeData)((ICloneable)PmiShapeData).Clone(),
                Operations = Operations.ToList(),
                AdditionalData = AdditionalData.ToDictionary(entry => entry.Key, entry => entry.Value)
            };
        }
    }
    [System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcAnalysisDocument__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcAnalysisDocument__Ref :
        ISdc__Ref
    {
        /// <summary>
        /// The constructors write their own "ANALYSISDOCUMENT:" literal, so editing this constant
        /// doesn't change their output.
        /// </summary>
        public const string Knuckle = "ANALYSISDOCUMENT";
        public static explicit operator SdcAnalysisDocument__Ref(Sdc__Ref source) => new(source.AsString);
        public static implicit operator Sdc__Ref(SdcAnalysisDocument__Ref source) => new(source.AsString);


        /// <summary>
        /// "abc" becomes "ANALYSISDOCUMENT:abc" but "X:abc" is kept whole, prefix and all; a null
        /// value throws at Contains.
        /// </summary>
        public SdcAnalysisDocument__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"ANALYSISDOCUMENT:{value}";
        }

        public SdcAnalysisDocument__Ref(Guid source)
        {
            AsString = $"ANALYSISDOCUMENT:{source}";
        }

        /// <summary>
        /// Only new() runs this, giving a fresh GUID each time; default(SdcAnalysisDocument__Ref)
        /// leaves AsString null, and GuidString then throws.
        /// </summary>
        public SdcAnalysisDocument__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// "A:B:c" gives "c"; text with no colon is returned whole.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Ordinal compare: prefixes are ignored, so "ANALYSISDOCUMENT:g" equals "OTHER:g", but
        /// case is not, so upper-case GUID text differs from the lower-case text a Guid argument
        /// yields.
        /// </summary>
        public static bool operator ==(SdcAnalysisDocument__Ref lhs, SdcAnalysisDocument__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcAnalysisDocument__Ref lhs, SdcAnalysisDocument__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcAnalysisDocument__Ref other)
        {
            return GuidString==other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcAnalysisDocument__Ref other)
                return Equals(other);
            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }

        public static SdcAnalysisDocument__Ref Empty = new SdcAnalysisDocument__Ref(Guid.Empty);
        
        public static readonly Type TypeReferredTo = typeof(SdcAnalysisDocument);
    }
}

/*
 * Models the top-level output of one analysis run: an execution id, references to the analysis
 * document, machine assembly and MetIL routine it came from, and separate lists of results and
 * request errors for ASME, ISO, plus-minus and statistical tolerances. Newtonsoft.Json reads and
 * writes it through the property attributes. The id and references start at Empty, the execution
 * id starts as empty text, and each list starts empty. Clone copies values and list containers but
 * shares the list items. The reference struct identifies such a document by prefixed Guid text and
 * compares by the Guid part.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

/// <summary>
/// Members marked Required.Always make deserialization fail when their key is missing or null. The
/// list members may be absent or null and then keep their empty defaults.
/// </summary>
[JsonObject]
public class SdcAnalysisResultsDocument : ISdcAnalysisResultsDocument
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.metr.result:AnalysisResultsDocument-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "AnalysisResultsDocument";

    /// <summary>
    /// Exposes the typed id through the implicit conversion to Sdc__Ref, which copies the same
    /// text. A new document keeps the Empty id until one is assigned or read from "_id"; no fresh
    /// Guid is made for it.
    /// </summary>
    [JsonIgnore]
    public Sdc__Ref Ref => AnalysisResultsDocumentRef;

    /// <summary>
    /// Unique identifier
    /// </summary>
    [JsonProperty("_id")]
	public SdcAnalysisResultsDocument__Ref AnalysisResultsDocumentRef { get; set; } = SdcAnalysisResultsDocument__Ref.Empty;

	/// <summary>
	/// Analysis execution ID.
	/// </summary>
	[JsonProperty("executionId", Required = Required.Always)]
	public string ExecutionId { get; set; } = "";

	/// <summary>
	/// References the analysis document.
	/// </summary>
	[JsonProperty("analysisDocument", Required = Required.Always)]
	public BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0.SdcAnalysisDocument__Ref AnalysisDocument { get; set; } = BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0.SdcAnalysisDocument__Ref.Empty;

	/// <summary>
	/// References the machine assembly.
	/// </summary>
	[JsonProperty("machineAssembly", Required = Required.Always)]
	public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref MachineAssembly { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref.Empty;

	/// <summary>
	/// References the MetIL routine.
	/// </summary>
	[JsonProperty("metILRoutine", Required = Required.Always)]
	public BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILRoutine__Ref MetILRoutine { get; set; } = BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILRoutine__Ref.Empty;

	/// <summary>
	/// Results of the analysis of ASME geometric tolerances.
	/// </summary>
	[JsonProperty("asmeGeometricToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcASMEGeometricToleranceResult> AsmeGeometricToleranceResults { get; set; } = new List<ISdcASMEGeometricToleranceResult>();

	/// <summary>
	/// Results of the analysis of ASME size tolerances.
	/// </summary>
	[JsonProperty("asmeSizeToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcASMESizeToleranceResult> AsmeSizeToleranceResults { get; set; } = new List<ISdcASMESizeToleranceResult>();

	/// <summary>
	/// Results of the analysis of ISO geometric tolerances.
	/// </summary>
	[JsonProperty("isoGeometricToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcISOGeometricToleranceResult> IsoGeometricToleranceResults { get; set; } = new List<ISdcISOGeometricToleranceResult>();

	/// <summary>
	/// Results of the analysis of ISO size tolerances.
	/// </summary>
	[JsonProperty("isoSizeToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcISOSizeToleranceResult> IsoSizeToleranceResults { get; set; } = new List<ISdcISOSizeToleranceResult>();

	/// <summary>
	/// Results of the analysis of plus or minus distance tolerances.
	/// </summary>
	[JsonProperty("plusMinusDistanceToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcPlusMinusDistanceToleranceResult> PlusMinusDistanceToleranceResults { get; set; } = new List<ISdcPlusMinusDistanceToleranceResult>();

	/// <summary>
	/// Results of the analysis of plus or minus angle tolerances.
	/// </summary>
	[JsonProperty("plusMinusAngleToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcPlusMinusAngleToleranceResult> PlusMinusAngleToleranceResults { get; set; } = new List<ISdcPlusMinusAngleToleranceResult>();

	/// <summary>
	/// Results of the analysis of statistical tolerances.
	/// </summary>
	[JsonProperty("statisticalToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcStatisticalToleranceResults> StatisticalToleranceResults { get; set; } = new List<ISdcStatisticalToleranceResults>();

	/// <summary>
	/// ASME request errors.
	/// </summary>
	[JsonProperty("asmeRequestErrors", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcASMERequestError> AsmeRequestErrors { get; set; } = new List<ISdcASMERequestError>();

	/// <summary>
	/// ISO request errors.
	/// </summary>
	[JsonProperty("isoRequestErrors", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcISORequestError> IsoRequestErrors { get; set; } = new List<ISdcISORequestError>();

	/// <summary>
	/// Plus minus request errors.
	/// </summary>
	[JsonProperty("plusMinusRequestErrors", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcPlusMinusRequestError> PlusMinusRequestErrors { get; set; } = new List<ISdcPlusMinusRequestError>();

	/// <summary>
	/// The reference ids and ExecutionId are copied by value, because the refs are structs and
	/// strings are immutable. Each of the ten lists gets its own container through ToList, so the
	/// clone can gain or lose items independently. Both documents still point to the same result
	/// and error objects, and a list set to null makes ToList throw ArgumentNullException.
	/// </summary>
	public virtual object Clone()
	{
		return new SdcAnalysisResultsDocument
		{
			AnalysisResultsDocumentRef = AnalysisResultsDocumentRef,
			ExecutionId = ExecutionId,
			AnalysisDocument = AnalysisDocument,
			MachineAssembly = MachineAssembly,
			MetILRoutine = MetILRoutine,
			AsmeGeometricToleranceResults = AsmeGeometricToleranceResults.ToList(),
			AsmeSizeToleranceResults = AsmeSizeToleranceResults.ToList(),
			IsoGeometricToleranceResults = IsoGeometricToleranceResults.ToList(),
			IsoSizeToleranceResults = IsoSizeToleranceResults.ToList(),
			PlusMinusDistanceToleranceResults = PlusMinusDistanceToleranceResults.ToList(),
			PlusMinusAngleToleranceResults = PlusMinusAngleToleranceResults.ToList(),
			StatisticalToleranceResults = StatisticalToleranceResults.ToList(),
			AsmeRequestErrors = AsmeRequestErrors.ToList(),
			IsoRequestErrors = IsoRequestErrors.ToList(),
			PlusMinusRequestErrors = PlusMinusRequestErrors.ToList(),
		};
	}

	/// <summary>
	/// Not written to JSON by these attributes; it returns the same versioned tag for every
	/// instance.
	/// </summary>
	[JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAnalysisResultsDocument__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcAnalysisResultsDocument__Ref : ISdc__Ref
{
	/// <summary>
	/// Prefix added by the string and Guid constructors when the value has no colon.
	/// </summary>
	public const string Knuckle = "ANALYSISRESULTSDOCUMENT";

	public static readonly Type TypeReferredTo = typeof(SdcAnalysisResultsDocument);


	/// <summary>
	/// Narrowing from the general Sdc__Ref keeps whatever prefix the text already has. A reference
	/// to another entity type therefore converts without error and keeps that type's prefix.
	/// </summary>
	public static explicit operator SdcAnalysisResultsDocument__Ref(Sdc__Ref source)
	{
		return new SdcAnalysisResultsDocument__Ref(source.AsString);
	}

	public static implicit operator Sdc__Ref(SdcAnalysisResultsDocument__Ref source)
	{
		return new Sdc__Ref(source.AsString);
	}

	/// <summary>
	/// Example: "3f2a" becomes "ANALYSISRESULTSDOCUMENT:3f2a", while "X:3f2a" stays "X:3f2a".
	/// Either way GuidString is "3f2a", so the two compare equal.
	/// </summary>
	public SdcAnalysisResultsDocument__Ref(string value)
	{
		if (value.Contains(":")) AsString = value;
		else AsString = $"{Knuckle}:{value}";
	}

	public SdcAnalysisResultsDocument__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}

	/// <summary>
	/// Parameterless construction creates a new random id. Values made with default(...) or left
	/// uninitialized bypass it and hold a null AsString, which makes GuidString, equality and
	/// hashing throw.
	/// </summary>
	public SdcAnalysisResultsDocument__Ref() : this(Guid.NewGuid()) { }

	public string AsString { get; init; }

	/// <summary>
	/// Parses only the suffix, so a non-Guid suffix such as "3f2a" throws FormatException here,
	/// although equality still works on it.
	/// </summary>
	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	/// <summary>
	/// Split keeps empty pieces, so a trailing colon yields an empty suffix and "A:" equals "B:".
	/// </summary>
	public string GuidString => AsString.Split(new[] { ':' }).Last();

	public override string ToString() => AsString;

	/// <summary>
	/// Default value for AnalysisResultsDocumentRef. A document whose id is still Empty matches
	/// Empty under ==, whatever prefix its text has.
	/// </summary>
	public static SdcAnalysisResultsDocument__Ref Empty = new SdcAnalysisResultsDocument__Ref(Guid.Empty);

	public static bool operator ==(SdcAnalysisResultsDocument__Ref lhs, SdcAnalysisResultsDocument__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator !=(SdcAnalysisResultsDocument__Ref lhs, SdcAnalysisResultsDocument__Ref rhs) => lhs.GuidString != rhs.GuidString;

	public bool Equals(SdcAnalysisResultsDocument__Ref other) => GuidString == other.GuidString;

	/// <summary>
	/// Boxed comparison, as used by collections; only this exact struct type can match.
	/// </summary>
	public override bool Equals(object obj)
	{
		if (obj is SdcAnalysisResultsDocument__Ref rhs)
			return Equals(rhs);
		return false;
	}

	/// <summary>
	/// Hashes the text after the last colon only, like equality.
	/// </summary>
	public override int GetHashCode() => GuidString.GetHashCode();

}

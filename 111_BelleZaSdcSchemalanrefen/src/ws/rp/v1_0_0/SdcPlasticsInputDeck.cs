/*
 * Defines the JSON form of a plastics input deck: nullable change flags, a Digimat project model
 * held by value, a part reference, a named map of file references, and the format, source model
 * and name. Newtonsoft.Json maps each property to a camel-case key. The flags are written unless
 * null, and the required members must be present when reading. Clone copies every member,
 * duplicating only the model and the files map.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
	[JsonObject]
	public class SdcPlasticsInputDeck
		: ISdcPlasticsInputDeck
	{
		/// <summary>
		/// Property initialisers give every new or deserialised instance false flags, an empty
		/// files map, empty name and format, and Empty references before any JSON values are
		/// applied.
		/// </summary>
		public SdcPlasticsInputDeck()
		{
		}

		/// <summary>
		/// SdcStaticJsonType joins a namespace, the bare type name and a version. SdcJsonType
		/// returns the same tag for each instance.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.ws.rp:PlasticsInputDeck-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "PlasticsInputDeck";

        /// <summary>
        /// The copy clones DigimatProject and builds a new Files dictionary, so adding or removing
        /// entries on the copy leaves the original untouched. This throws if DigimatProject has
        /// been set to null.
        /// </summary>
        public virtual object Clone() =>
        	new SdcPlasticsInputDeck()
        	{
        		DigimatProject = (global::BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.ISdcModel) DigimatProject.Clone(),
        		GeometryModified = GeometryModified,
        		ElementTypesModified = ElementTypesModified,
        		GeometricPropertiesModified = GeometricPropertiesModified,
        		MeshModified = MeshModified,
        		IsotropicMaterialModified = IsotropicMaterialModified,
        		ContactBodiesModified = ContactBodiesModified,
        		ContactInteractionsModified = ContactInteractionsModified,
        		ContactsModified = ContactsModified,
        		BCModified = BCModified,
        		LoadCasesModified = LoadCasesModified,
        		NLSettingsModified = NLSettingsModified,
        		JobsModified = JobsModified,
        		JobResultsModified = JobResultsModified,
        		Part = Part,
        		Files = Files.ToDictionary(entry => entry.Key, entry => entry.Value),
        		Format = Format,
        		GeneratedFrom = GeneratedFrom,
        		Name = Name
        	};
		
		/// <summary>
		/// DefaultValueHandling.Include writes false flags too; only a null flag is left out of the
		/// output. A key missing on reading keeps the false initialiser.
		/// </summary>
		[JsonProperty("geometryModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? GeometryModified { get; set; } = false;
		[JsonProperty("elementTypesModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? ElementTypesModified { get; set; } = false;
		[JsonProperty("geometricPropertiesModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? GeometricPropertiesModified { get; set; } = false;
		[JsonProperty("meshModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? MeshModified { get; set; } = false;
		[JsonProperty("isotropicMaterialModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? IsotropicMaterialModified { get; set; } = false;
		[JsonProperty("contactBodiesModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? ContactBodiesModified { get; set; } = false;
		[JsonProperty("contactInteractionsModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? ContactInteractionsModified { get; set; } = false;
		[JsonProperty("contactsModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? ContactsModified { get; set; } = false;
		[JsonProperty("bCModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? BCModified { get; set; } = false;
		[JsonProperty("loadCasesModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? LoadCasesModified { get; set; } = false;
		[JsonProperty("nLSettingsModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? NLSettingsModified { get; set; } = false;
		[JsonProperty("jobsModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? JobsModified { get; set; } = false;
		[JsonProperty("jobResultsModified", DefaultValueHandling = DefaultValueHandling.Include, NullValueHandling = NullValueHandling.Ignore)]
		public bool? JobResultsModified { get; set; } = false;
		/// <summary>
		/// The JSON must contain this property or deserialisation fails. It starts as a new, empty
		/// Digimat project.
		/// </summary>
		[JsonProperty("digimatProject", Required = Required.Always)]
		public global::BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.ISdcModel DigimatProject { get; set; } =
new global::BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcDigimatProject();
		/// <summary>
		/// Required.Always makes reading fail when the key is absent or its value is null. Until a
		/// value is read, the property holds the Empty reference.
		/// </summary>
		[JsonProperty("part", Required = Required.Always)]
        public global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref Part { get; set; } = global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref.Empty;
		/// <summary>
		/// Required.Default lets the key be missing, in which case the empty dictionary from the
		/// initialiser stays. An explicit null would replace it and make Clone throw in
		/// ToDictionary.
		/// </summary>
		[JsonProperty("files", Required = Required.Default)]
		public Dictionary<string, global::BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFile__Ref> Files { get; set; } = new();
		

		/// <summary>
		/// This property is read-only and ignored by Json.NET.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;

		/// <summary>
		/// Format and Name start as empty strings but must still appear in the JSON. An empty
		/// string satisfies Required.Always, while null does not.
		/// </summary>
		[JsonProperty("format", Required = Required.Always)]
		public string Format { get; set; } = "";
		[JsonProperty("generatedFrom", Required = Required.Always)]
        public global::BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcModel__Ref GeneratedFrom { get; set; } = global::BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcModel__Ref.Empty;
		[JsonProperty("name", Required = Required.Always)]
		public string Name { get; set; } = "";
	}
}

/*
 * Describes a controller as a JSON object identified by its own reference. It holds manufacturer
 * and part data, compatible firmware, string-valued capability and property maps, and maps of
 * attributes, parameter declarations, parameter values and ports. Ref exposes the identifier in
 * its generic reference form. Clone puts every list and map into a new container but shares the
 * objects held inside them, and clones only DerivedFrom.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [JsonObject]
	public class SdcController : ISdcController
	{
	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.vm:Controller-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "Controller";
		
		[JsonIgnore]
		public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref { get {return ControllerRef;} }

		[JsonProperty("_id")]
		public SdcController__Ref ControllerRef { get; set; }  = SdcController__Ref.Empty;
		[JsonProperty("manufacturer")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcOrganization__Ref Manufacturer { get; set; }  = BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcOrganization__Ref.Empty;
		[JsonProperty("description")]
		[JsonRequired]
		public string Description { get; set; }  = "";
		[JsonProperty("partNumber")]
		[JsonRequired]
		public string PartNumber { get; set; }  = "";
		/// <summary>
		/// With NullValueHandling.Ignore, a null list is left out when writing. A null in the input
		/// is skipped on reading, so the initialised empty list stays.
		/// </summary>
		[JsonProperty("compatibleFirmware",NullValueHandling=NullValueHandling.Ignore)]
		public System.Collections.Generic.List<SdcFirmware__Ref> CompatibleFirmware { get; set; }  = new System.Collections.Generic.List<SdcFirmware__Ref>();
		[JsonProperty("capabilities")]
		public System.Collections.Generic.Dictionary<string, string> Capabilities { get; set; }  = new System.Collections.Generic.Dictionary<string, string>();
		[JsonProperty("nominalProperties")]
		public System.Collections.Generic.Dictionary<string, string> NominalProperties { get; set; }  = new System.Collections.Generic.Dictionary<string, string>();
		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; }  = "";
		[JsonProperty("attributes")]
		public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract> Attributes { get; set; }  = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract>();
		[JsonProperty("parameterDeclarations")]
		public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; }  = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();
		[JsonProperty("parameterValues")]
		public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; }  = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();
		/// <summary>
		/// This property has no initializer, so DerivedFrom stays null unless it is set, and the
		/// same NullValueHandling rule keeps that null out of the output.
		/// </summary>
		[JsonProperty("derivedFrom",NullValueHandling=NullValueHandling.Ignore)]
		public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract DerivedFrom { get; set; }
		[JsonProperty("ports")]
		public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort> Ports { get; set; }  = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort>();
		
		/// <summary>
		/// Reference structs are copied by value. ToList and ToDictionary build new containers that
		/// use default key comparison, so adding or removing entries on the copy leaves the
		/// original alone. Attribute, parameter and port objects, however, are the same instances
		/// in both. A null collection assigned through a setter makes the matching call throw.
		/// </summary>
		public virtual object Clone()
		{
			// DerivedFrom is the only member object that is cloned, and the null check guards it
			// because it has no default.
			return new SdcController
			{
				ControllerRef = ControllerRef,
				Manufacturer = Manufacturer,
				Description = Description,
				PartNumber = PartNumber,
				CompatibleFirmware = CompatibleFirmware.ToList(),
				Capabilities = Capabilities.ToDictionary(entry => entry.Key, entry => entry.Value),
				NominalProperties = NominalProperties.ToDictionary(entry => entry.Key, entry => entry.Value),
				Name = Name,
				Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
				DerivedFrom = DerivedFrom != null ? (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract) DerivedFrom.Clone() : null,
				ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
				ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
				Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value),
			};
		} //Clone()

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
	} // SdcController
} // namespace

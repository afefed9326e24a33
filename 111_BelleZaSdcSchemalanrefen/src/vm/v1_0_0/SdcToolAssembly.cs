/*
 * Defines a tool assembly record that Newtonsoft.Json reads and writes. Each property maps to a
 * fixed JSON key. Properties marked required make deserialization fail when they are absent or
 * null, and optional object properties are left out of the output when null. The record points to
 * its own identity, its machine assembly and its calibration details through typed reference
 * values, and carries keyed maps of end-path data, settings, instances, attributes, parameters and
 * ports. Clone builds a new instance field by field: it clones nested objects but only copies
 * dictionary entries.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
	[JsonObject]

	public class SdcToolAssembly : ISdcToolAssembly {
		/// <summary>
		/// Type tag that SdcJsonType returns for every instance.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.vm:ToolAssembly-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ToolAssembly";

		/// <summary>
		/// Gives the entity's own reference in the general Sdc__Ref form, through
		/// SdcToolAssembly__Ref's implicit conversion, which rebuilds it from AsString. It is kept
		/// out of JSON because _id already carries the same value.
		/// </summary>
		[JsonIgnore]
		public	Sdc__Ref Ref {
			get {
				return (Sdc__Ref)ToolAssemblyRef;
				}
			}

		/// <summary>
		/// Serialized under _id. It starts as SdcToolAssembly__Ref.Empty, so a new instance has no
		/// distinct identity until one is assigned.
		/// </summary>
		[JsonProperty(PropertyName = "_id")]
		public SdcToolAssembly__Ref ToolAssemblyRef { get; set; } = SdcToolAssembly__Ref.Empty;

		[JsonProperty(PropertyName = "machineAssembly")]
		[JsonRequired]
		public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;

		/// <summary>
		/// Starts as a fresh details object. Clone calls its Clone with no null check, so it must
		/// be non-null whenever the record is cloned.
		/// </summary>
		[JsonProperty(PropertyName = "calibrationDetails")]
		[JsonRequired]
		public ISdcToolAssemblyCalibrationDetails CalibrationDetails { get; set; } = new SdcToolAssemblyCalibrationDetails();

		[JsonProperty(PropertyName = "toolComponentEndData")]
		public Dictionary<string, ISdcToolEndPath> ToolComponentEndData { get; set; } = new Dictionary<string, ISdcToolEndPath>();

		[JsonProperty(PropertyName = "settings")]
		public Dictionary<string, string> Settings { get; set; } = new Dictionary<string, string>();
		
		/// <summary>
		/// The two reference values, ReadOnly and Name are assigned directly. CalibrationDetails is
		/// always cloned, and the timestamps, ControllerInformation and DerivedFrom are cloned only
		/// when present. Each dictionary is rebuilt with ToDictionary, so adding or removing keys
		/// on the copy leaves the source alone, but the value objects in the maps are not cloned
		/// and are shared. A dictionary set to null makes ToDictionary throw.
		/// </summary>
		public virtual object Clone()
		{
			return new lanrefen.vm.v1_0_0.SdcToolAssembly
			{
				 ToolAssemblyRef = ToolAssemblyRef
				,MachineAssembly = MachineAssembly
				,CalibrationDetails = (ISdcToolAssemblyCalibrationDetails)CalibrationDetails.Clone()
				,ToolComponentEndData = ToolComponentEndData.ToDictionary(entry => entry.Key, entry => entry.Value)
				,Settings = Settings.ToDictionary(entry => entry.Key, entry => entry.Value)
				,CreationTimestamp = CreationTimestamp != null ? (ISdcDateTime)CreationTimestamp.Clone() : null
				,LastModifiedTimestamp = LastModifiedTimestamp != null ? (ISdcDateTime)LastModifiedTimestamp.Clone() : null
				,ControllerInformation = ControllerInformation != null ? (ISdcControllerInformation)ControllerInformation.Clone() : null
				,ReadOnly = ReadOnly
				,Instances = Instances.ToDictionary(entry => entry.Key, entry => (prd.v1_0_0.ISdcComponentInstance)entry.Value)
				,Name = Name
				,Attributes = Attributes.ToDictionary(entry => entry.Key, entry => (prd.v1_0_0.ISdcBusinessEntityAbstract)entry.Value)
				,DerivedFrom = DerivedFrom != null ? (prd.v1_0_0.ISdcDerivedFromAbstract)DerivedFrom.Clone() : null
				,ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => (rt.v1_0_0.ISdcDataObjectAbstract)entry.Value)
				,ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => (rt.v1_0_0.ISdcDataObjectAbstract)entry.Value)
				,Ports = Ports.ToDictionary(entry => entry.Key, entry => (prd.v1_0_0.ISdcPort)entry.Value)
			};
		}

		/// <summary>
		/// With NullValueHandling.Ignore, a null value here is omitted from the output rather than
		/// written as null, and Clone keeps it null.
		/// </summary>
		[JsonProperty(PropertyName = "creationTimestamp", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcDateTime CreationTimestamp { get; set; }

		[JsonProperty(PropertyName = "lastModifiedTimestamp", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcDateTime LastModifiedTimestamp { get; set; }

		[JsonProperty(PropertyName = "controllerInformation", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcControllerInformation ControllerInformation { get; set; }

		/// <summary>
		/// Required, so a JSON document without readOnly fails to deserialize rather than
		/// defaulting to false.
		/// </summary>
		[JsonProperty(PropertyName = "readOnly")]
		[JsonRequired]
		public Boolean ReadOnly { get; set; }

		[JsonProperty(PropertyName = "instances")]
		public Dictionary<string, prd.v1_0_0.ISdcComponentInstance> Instances { get; set; } = new Dictionary<string, prd.v1_0_0.ISdcComponentInstance>();

		/// <summary>
		/// Required, so JSON must supply a non-null name. Instances built in code start with an
		/// empty string.
		/// </summary>
		[JsonProperty(PropertyName = "name")]
		[JsonRequired]
		public string Name { get; set; } = "";

		[JsonProperty(PropertyName = "attributes")]
		public Dictionary<string, prd.v1_0_0.ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, prd.v1_0_0.ISdcBusinessEntityAbstract>();

		[JsonProperty(PropertyName = "derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
		public prd.v1_0_0.ISdcDerivedFromAbstract DerivedFrom { get; set; }

		[JsonProperty(PropertyName = "parameterDeclarations")]
		public Dictionary<string, rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new Dictionary<string, rt.v1_0_0.ISdcDataObjectAbstract>();

		[JsonProperty(PropertyName = "parameterValues")]
		public Dictionary<string, rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; } = new Dictionary<string, rt.v1_0_0.ISdcDataObjectAbstract>();

		[JsonProperty(PropertyName = "ports")]
		public Dictionary<string, prd.v1_0_0.ISdcPort> Ports { get; set; } = new Dictionary<string, prd.v1_0_0.ISdcPort>();

		/// <summary>
		/// Instance view of SdcStaticJsonType, the same for every SdcToolAssembly and ignored in
		/// JSON.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType
		{
			get
			{
				return SdcStaticJsonType;
			}
		}
	
	}
}

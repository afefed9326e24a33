using Internal.Schema.V1009;
using Newtonsoft.Json;

using cruiser.generated;

namespace Internal.Schema.V1009
{
	/// <summary>
	/// Physical or characteristic properties of a toolpath consumer tool element.
	/// </summary>
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	public partial class Calibration : cruiser.generated.SdcBase, cruiser.generated.IRefable
	{
		
		/// <summary>
		/// No initializer, so this is null until set or deserialized.
		/// </summary>
		[Newtonsoft.Json.JsonProperty("_id")]
		public CalibrationRef CalibrationRef { get; set; }
		
		public CalibrationStatus Status { get; set; }
		
		
		public MachineAssemblyRef MachineAssemblyRef { get; set; } 
		
		
		/// <summary>
		/// The id of the tool toolpath is associated with. If empty means no tool is associated. 
		/// </summary>
		public string AssetId { get; set; }
		
		
		/// <summary>
		/// Name of the EquipmentType generator (eg. shaper, flame cutter, etc.)
		/// </summary>
		public string Type { get; set; }
		
		
		/// <summary>
		/// Generated, calculated, data as opposed to what you would put in the context map.  
		/// Data that is added as a result of running the generator and are there internally to assist other generators in deciding how to calculate their own dependent values.
		/// </summary>
		public System.Collections.Generic.Dictionary<string,string> Data { get; } = new System.Collections.Generic.Dictionary<string,string>(); 
		
		
		/// <summary>
		/// Previously:  ToolpathGeneratorProperties.
		/// </summary>
		public System.Collections.Generic.Dictionary<string,string> Context { get; } = new System.Collections.Generic.Dictionary<string,string>(); 
		
		
		/// <summary>
		/// The millisecond precision time when the process element was last modified in UTC. 
		/// </summary>
		public cruiser.lanrefen.st.v1_0_0.SdcTimestamp LastModifiedTimestamp { get; set; } 
		/// <summary>
		/// Kept out of JSON because it only returns CalibrationRef, which is already written as
		/// "_id".
		/// </summary>
		[Newtonsoft.Json.JsonIgnore]
		public cruiser.generated.SdcRef Ref { get { return CalibrationRef; } }
		/// <summary>
		/// Built from the namespace, so moving the class to another namespace changes the stored
		/// type string.
		/// </summary>
		protected override string SdcJsonType => typeof(Calibration).Namespace + ".Calibration"; 
	}

}

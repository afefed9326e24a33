using System.Linq;
using Internal.Schema.V1009;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json;

namespace Internal.Schema.V1009
{   
	/// <summary>
	/// Describes a tool and its calibrations
	/// </summary>
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	public partial class ToolAssembly : Internal.Schema.V1009.HardwareAssembly, cruiser.generated.IRefable
	{
		/// <summary>
		/// Not used by the members shown here.
		/// </summary>
		private const string _calibrationDetails = "CalibrationDetails";
		
		/// <summary>
		/// Serialized as "_id"; a new random id for each constructed assembly.
		/// </summary>
		[Newtonsoft.Json.JsonProperty("_id")]
		public ToolAssemblyRef ToolAssemblyRef { get; set; } = new ToolAssemblyRef();
		
		
		/// <summary>
		/// Key value data passed to the generator via ExtensibleProperties
		/// </summary>
		public System.Collections.Generic.Dictionary<string,object> Settings { get; set; } = new System.Collections.Generic.Dictionary<string,object>(); 
		
		
		/// <summary>
		/// Tool component end data (grouped by ToolComponentRef).
		/// </summary>
		public System.Collections.Generic.Dictionary<uint,Internal.Schema.V1009.ToolEndPath> ToolComponentEndData { get; set; } = new System.Collections.Generic.Dictionary<uint,Internal.Schema.V1009.ToolEndPath>(); 

		// DO NOT DELETE. For internal use by the DynamoDBV2 API. 
		private ToolAssembly() { }

		/// <summary>
		/// Only the machine assembly ref is set; base fields keep their defaults.
		/// </summary>
		public ToolAssembly(MachineAssemblyRef machineAssemblyRef) {
			this.MachineAssemblyRef = machineAssemblyRef;
		}
		
		public ToolAssembly(ToolAssembly toolAssembly) : base(toolAssembly)
		{
			// A new dictionary with the same value objects, so editing a nested value shows in
			// both the source and the copy.
			Settings = toolAssembly.Settings.ToDictionary(entry => entry.Key, entry => entry.Value);
			// The end path objects are shared rather than cloned, as with Settings.
			ToolComponentEndData = toolAssembly.ToolComponentEndData.ToDictionary(entry => entry.Key, entry => entry.Value);

			// ReadOnly is copied by hand even though it is not stored, so a copy stays as
			// protected as its source in memory.
			ReadOnly = toolAssembly.ReadOnly;
			MachineAssemblyRef = toolAssembly.MachineAssemblyRef;
			ToolAssemblyRef = toolAssembly.ToolAssemblyRef;
		}
		
		/// <summary>
		/// The clone keeps this assembly's ToolAssemblyRef, so storing it would target the same
		/// record.
		/// </summary>
		public override object Clone()
		{
			return new ToolAssembly(this);
		}

		/// <summary>
		/// The configuration this tool is part of
		/// </summary>
		public MachineAssemblyRef MachineAssemblyRef { get; set; } 
		
		
		/// <summary>
		/// Kept out of JSON because it only returns ToolAssemblyRef, which is already written as
		/// "_id".
		/// </summary>
		[Newtonsoft.Json.JsonIgnore]
		public cruiser.generated.SdcRef Ref { get { return ToolAssemblyRef; } }

		/// <summary>
		/// ReadOnly property is not stored in the ToolAssembly document blob in the database.
		/// This property exists only to be set/retrieved from the C# in-memory object. Setting
		/// ReadOnly to true will not affect what is stored in the database.
		/// </summary>
		public bool ReadOnly { get; set; } = false;

		protected override string SdcJsonType => "Internal.Schema.V1009.ToolAssembly";

		// Interface

		[Newtonsoft.Json.JsonIgnore]
		public static System.Func<ToolAssembly, System.Threading.Tasks.Task<bool>> Creator { private get; set; }
		/// <summary>
		/// The host must set the static Creator first; otherwise this throws rather than returning
		/// false.
		/// </summary>
		public async System.Threading.Tasks.Task<bool> Create() {
			if (Creator == null)
				throw new CreatorNotConfiguredException<ToolAssembly>();

			// The delegate is static, so one host setting is shared by all instances.
			return await Creator(this);
		}

		[Newtonsoft.Json.JsonIgnore]
		public static System.Func<ToolAssemblyRef, System.Threading.Tasks.Task<ToolAssembly>> Reader { private get; set; }
		/// <summary>
		/// Static, because the instance is not there yet; the host must set Reader first or this
		/// throws.
		/// </summary>
		public static async System.Threading.Tasks.Task<ToolAssembly> Read(ToolAssemblyRef Ref) {
			if (Reader == null)
				throw new ReaderNotConfiguredException<ToolAssembly>();

			return await Reader(Ref);
		}

		[Newtonsoft.Json.JsonIgnore]
		public static System.Func<ToolAssembly, System.Threading.Tasks.Task<bool>> Updater { private get; set; }
		/// <summary>
		/// The host must set Updater first, or this throws.
		/// </summary>
		public async System.Threading.Tasks.Task<bool> Update() {
			if (Updater == null)
				throw new UpdaterNotConfiguredException<ToolAssembly>();

			return await Updater(this);
		}

		[Newtonsoft.Json.JsonIgnore]
		public static System.Func<ToolAssemblyRef, System.Threading.Tasks.Task<bool>> Deleter { private get; set; }
		/// <summary>
		/// Static, so it deletes by ref alone; the host must set Deleter first or this throws.
		/// </summary>
		public static async System.Threading.Tasks.Task<bool> Delete(ToolAssemblyRef Ref) {
			if (Deleter == null)
				throw new DeleterNotConfiguredException<ToolAssembly>();

			return await Deleter(Ref);
		}
	}
}

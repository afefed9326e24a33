using Internal.Schema.V1009;
using Newtonsoft.Json;

namespace Internal.Schema.V1009
{
    /// <summary>
    /// A reference coordinate frame (ie. work piece to machine transform) and related metadata for 
    /// leveling/reproducibly placing a machine/machined part. Also holds process data
    /// (eg. measurement stop label/status).
    /// </summary>
    //*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	public partial class Alignment : cruiser.generated.SdcBase, cruiser.generated.IRefable
	{
		
		/// <summary>
		/// Unlike the geometry nodes, this has no initializer and stays null until set or
		/// deserialized, so Ref is null too.
		/// </summary>
		[Newtonsoft.Json.JsonProperty("_id")]
		public AlignmentRef AlignmentRef;
		
		/// <summary>
		/// Description:  The reference coordinate frame relative to machine zero. Note that this not the same coordinate frame used for positioning nodes
		/// in a geometry document used with this alignment.
		/// Formerly:  SdcTransform
		/// </summary>
		public cruiser.lanrefen.mt.v1_0_0.SdcMatrix4 Transform { get; set; } = new cruiser.lanrefen.mt.v1_0_0.SdcMatrix4(); 
		
		
		/// <summary>
		/// Eg. workpiece, coordinate frame serial number, etc.
		/// </summary>
		public MachineAssemblyRef MachineAssemblyRef { get; set; } 
		
		
		/// <summary>
		/// Used to "name" the alignment (eg. what it was used to align and/or what it contains). 
		/// </summary>
		public string Name { get; set; }
		
		
		/// <summary>
		/// Additional user defined data can be stored here.
		/// Formerly:  SdcTransformProperties
		/// </summary>
		public System.Collections.Generic.Dictionary<string,string> Properties { get; } = new System.Collections.Generic.Dictionary<string,string>(); 
		
		
		/// <summary>
		/// The date/time when this alignment was last modified. 
		/// </summary>
		public cruiser.lanrefen.st.v1_0_0.SdcTimestamp LastModifiedTimestamp { get; set; } 
		/// <summary>
		/// Kept out of JSON because it only returns AlignmentRef, which is already written as
		/// "_id".
		/// </summary>
		[Newtonsoft.Json.JsonIgnore]
		public cruiser.generated.SdcRef Ref { get { return AlignmentRef; } }
		/// <summary>
		/// A fixed type string, unlike Calibration, which builds its string from the namespace.
		/// </summary>
		protected override string SdcJsonType => "Internal.Schema.V1009.Alignment"; 
	}

}

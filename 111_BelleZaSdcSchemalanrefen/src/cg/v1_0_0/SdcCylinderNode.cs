#pragma warning disable 1591
using System;
using System.Linq;
using System.Collections.Generic;

using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

// Namespace is composite of all the Refable Types associated with this JSON Schema.
namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0 {
////////////////////////////////////////////////////////////////////////
/// 
///		Model Object for `lanrefen.cg:CylinderNode-1.0.0'
///		based upon lanrefen.cg:CylinderNode-1.0.0.json
///		
///		This source file is automatically generated. 
///	
////////////////////////////////////////////////////////////////////////
	
	[JsonObject]
	public class SdcCylinderNode:
		/* Implements */
			ISdcCylinderNode
		{
	
		#region JSON Schema
		/// <summary>
		/// Type tag naming the schema entry and its version.
		/// </summary>
		[JsonIgnore] public const string SdcStaticJsonType = "lanrefen.cg:CylinderNode-1.0.0";
		[JsonIgnore] public const string SdcBareTypeName = "CylinderNode";
		#endregion	// JSON Schema

		#region IRefable implementation
		[JsonIgnore]
		public Sdc__Ref Ref => NodeRef;
		/// <summary>
		/// Serialized as "_id". It starts as SdcNode__Ref.Empty, so every new node shares that id
		/// until one is assigned.
		/// </summary>
		[JsonProperty("_id")]
		public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;
		#endregion	// IRefable implementation

		#region Inherited Data Members
		/// <summary>
		/// JsonRequired makes deserialization fail when "rotation" is absent.
		/// </summary>
		[JsonProperty("rotation")]
		[JsonRequired]
		public mt.v1_0_0.ISdcQuaternion Rotation { get; set; } = new mt.v1_0_0.SdcQuaternion();
		[JsonProperty("translation")]
		[JsonRequired]
		public mt.v1_0_0.ISdcVector3 Translation { get; set; } = new mt.v1_0_0.SdcVector3();
		/// <summary>
		/// Not required; an absent key leaves the empty dictionary from the initializer.
		/// </summary>
		[JsonProperty("properties")]
		public Dictionary<string, prd.v1_0_0.ISdcBusinessEntityAbstract> Properties { get; set; } = new Dictionary<string, prd.v1_0_0.ISdcBusinessEntityAbstract>();
		#endregion	// Inherited Data Members

		#region Initialization

		// Default Constructor
		public SdcCylinderNode() {
		}

		/// <summary>
		/// The copy keeps the source's NodeRef. Rotation and Translation are
		/// cloned, while the dictionary is new but its entry values are the same objects as the
		/// source's.
		/// </summary>
		public virtual object Clone() {
			return new SdcCylinderNode {
				NodeRef = NodeRef,
				Radius = Radius,
				Height = Height,
				Rotation = (mt.v1_0_0.ISdcQuaternion)Rotation.Clone(),
				Translation = (mt.v1_0_0.ISdcVector3)Translation.Clone(),
				Name = Name,
				Properties = 
					Properties.ToDictionary(
						entry => entry.Key,
						entry => entry.Value
					)
			};
		}
		#endregion	// Initialization

		#region ISdcSerializable implementation
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
		#endregion	// ISdcSerializable implementation

		#region Data Members
		/// <summary>
		/// Required in JSON; no range check is made, so zero or negative values are accepted.
		/// </summary>
		[JsonProperty("radius")]
		[JsonRequired]
		public double Radius { get; set; }
		[JsonProperty("height")]
		[JsonRequired]
		public double Height { get; set; }
		/// <summary>
		/// A null Name is left out of the output instead of being written as null.
		/// </summary>
		[JsonProperty("name", NullValueHandling = NullValueHandling.Ignore )]
		public string? Name { get; set; }
		#endregion	// Data Members
	}
}

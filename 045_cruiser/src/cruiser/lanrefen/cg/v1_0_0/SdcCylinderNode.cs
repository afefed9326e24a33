/*
 * Defines a cylinder volume node and its typed id class. A radius and a height sit beside the
 * inherited rotation and translation and serialize as "radius" and "height". The id is serialized
 * under "_id", and fresh ids are tagged CYLINDERNODE.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public partial class SdcCylinderNode : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNode, cruiser.generated.IRefable
	{
		
		[JsonProperty("radius")]
		public double Radius;
		
		[JsonProperty("height")]
		public double Height;
		
		/// <summary>
		/// Not serialized, since the same id already goes out under "_id". It returns the typed id
		/// as a general SdcRef.
		/// </summary>
		[JsonIgnore]
		public virtual cruiser.generated.SdcRef Ref { get { return SdcCylinderNodeRef; } }
		[JsonProperty("_id")]
		public SdcCylinderNodeRef SdcCylinderNodeRef { get; set; } = new SdcCylinderNodeRef();
		
		public SdcCylinderNode()
		{
		}
		public SdcCylinderNode(SdcCylinderNode source) : base(source)
		{
			// Radius and height are copied by value; the id ref is reused, not rebuilt.
			Radius = source.Radius;
			Height = source.Height;
			SdcCylinderNodeRef = source.SdcCylinderNodeRef;
		}
		
		public override object Clone()
		{
			return new SdcCylinderNode(this);
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:CylinderNode-1.0.0";
	}

	public partial class SdcCylinderNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNodeRef
	{
		
		public SdcCylinderNodeRef(SdcCylinderNodeRef source) : base(source)
		{
		}
		public SdcCylinderNodeRef(string source) : base(source)
		{
		}
		/// <summary>
		/// Each call draws a new Guid, so two default-built nodes get different ids.
		/// </summary>
		public SdcCylinderNodeRef() : base("CYLINDERNODE", Guid.NewGuid())
		{
		}
		public SdcCylinderNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcCylinderNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcCylinderNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcCylinderNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcCylinderNodeRef(Guid source) : base("CYLINDERNODE", source)
		{
		}
		
		public new static SdcCylinderNodeRef Empty = new SdcCylinderNodeRef(Guid.Empty);
	}

}

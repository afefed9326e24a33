/*
 * Defines a cone volume node and its typed id class. The top radius, bottom radius and height are
 * plain doubles stored next to the inherited transform and written under camel-case JSON names.
 * The id goes under "_id", and new ids carry the CONENODE tag.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public partial class SdcConeNode : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNode, cruiser.generated.IRefable
	{
		
		[JsonProperty("topRadius")]
		public double TopRadius;
		
		[JsonProperty("bottomRadius")]
		public double BottomRadius;
		
		[JsonProperty("height")]
		public double Height;
		
		[JsonIgnore]
		public virtual cruiser.generated.SdcRef Ref { get { return SdcConeNodeRef; } }
		[JsonProperty("_id")]
		public SdcConeNodeRef SdcConeNodeRef { get; set; } = new SdcConeNodeRef();
		
		public SdcConeNode()
		{
		}
		public SdcConeNode(SdcConeNode source) : base(source)
		{
			// The three sizes are copied by value. The base chain clones Rotation and Translation,
			// while the id object is passed on as it is.
			TopRadius = source.TopRadius;
			BottomRadius = source.BottomRadius;
			Height = source.Height;
			SdcConeNodeRef = source.SdcConeNodeRef;
		}
		
		public override object Clone()
		{
			return new SdcConeNode(this);
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:ConeNode-1.0.0";
	}

	public partial class SdcConeNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNodeRef
	{
		
		public SdcConeNodeRef(SdcConeNodeRef source) : base(source)
		{
		}
		public SdcConeNodeRef(string source) : base(source)
		{
		}
		public SdcConeNodeRef() : base("CONENODE", Guid.NewGuid())
		{
		}
		public SdcConeNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcConeNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcConeNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcConeNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcConeNodeRef(Guid source) : base("CONENODE", source)
		{
		}
		
		/// <summary>
		/// A single shared instance built from Guid.Empty. `new` hides the base class's Empty, so
		/// SdcConeNodeRef.Empty is typed as a cone ref.
		/// </summary>
		public new static SdcConeNodeRef Empty = new SdcConeNodeRef(Guid.Empty);
	}

}

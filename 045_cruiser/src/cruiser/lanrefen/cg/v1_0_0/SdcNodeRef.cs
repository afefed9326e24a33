/*
 * Defines the root of the node id hierarchy, under the general SdcRef. The transform, volume,
 * mesh, connector and shape refs all derive from it.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	
	public partial class SdcNodeRef : cruiser.generated.SdcRef
	{
		
		public SdcNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcNodeRef(string source) : base(source)
		{
		}
		public SdcNodeRef() : base("NODE", Guid.NewGuid())
		{
		}
		public SdcNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		/// <summary>
		/// Lets subclasses supply their own tag. Only the parameterless constructor and Empty use
		/// "NODE".
		/// </summary>
		public SdcNodeRef(string type, Guid source) : base(type, source)
		{
		}
		
		public new static SdcNodeRef Empty = new SdcNodeRef("NODE", Guid.Empty);
	}

}

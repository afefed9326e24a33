/*
 * Typed reference tagged DHPARAMETERS. Each constructor hands SdcRef either that fixed tag with a
 * Guid, or an unchanged string or existing reference.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcDHParametersRef : cruiser.generated.SdcRef
	{
		public static SdcDHParametersRef Empty = new SdcDHParametersRef(Guid.Empty);

		public SdcDHParametersRef(SdcDHParametersRef source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcDHParametersRef(String source) : base(source)
		{
		}
		/// <summary>
		/// Every call draws a new Guid, so no two default-built references share an identity.
		/// </summary>
		public SdcDHParametersRef() : base("DHPARAMETERS", Guid.NewGuid())
		{
		}

		public SdcDHParametersRef(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcDHParametersRef(Guid source) : base("DHPARAMETERS", source)
		{

		}
	}
}

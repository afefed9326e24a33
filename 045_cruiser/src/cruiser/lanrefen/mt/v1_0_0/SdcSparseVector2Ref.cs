/*
 * Typed reference tagged SPARSEVECTOR2. Constructors pass SdcRef the tag with a Guid, or forward a
 * string or existing reference as is.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcSparseVector2Ref : cruiser.generated.SdcRef
	{
		public static SdcSparseVector2Ref Empty = new SdcSparseVector2Ref(Guid.Empty);

		public SdcSparseVector2Ref(SdcSparseVector2Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcSparseVector2Ref(String source) : base(source)
		{
		}
		/// <summary>
		/// Each call creates a distinct identity through Guid.NewGuid.
		/// </summary>
		public SdcSparseVector2Ref() : base("SPARSEVECTOR2", Guid.NewGuid())
		{
		}

		public SdcSparseVector2Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcSparseVector2Ref(Guid source) : base("SPARSEVECTOR2", source)
		{

		}
	}
}

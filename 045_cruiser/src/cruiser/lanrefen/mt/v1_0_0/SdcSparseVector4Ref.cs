/*
 * Typed reference tagged SPARSEVECTOR4. Every constructor forwards to SdcRef, using the tag with a
 * Guid or a given string or reference.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcSparseVector4Ref : cruiser.generated.SdcRef
	{
		public static SdcSparseVector4Ref Empty = new SdcSparseVector4Ref(Guid.Empty);

		/// <summary>
		/// The cast routes the copy to the base SdcRef constructor.
		/// </summary>
		public SdcSparseVector4Ref(SdcSparseVector4Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcSparseVector4Ref(String source) : base(source)
		{
		}
		public SdcSparseVector4Ref() : base("SPARSEVECTOR4", Guid.NewGuid())
		{
		}

		public SdcSparseVector4Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcSparseVector4Ref(Guid source) : base("SPARSEVECTOR4", source)
		{

		}
	}
}

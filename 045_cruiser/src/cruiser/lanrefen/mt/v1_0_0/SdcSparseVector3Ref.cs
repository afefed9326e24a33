/*
 * Typed reference tagged SPARSEVECTOR3. Constructors delegate to SdcRef with the tag and a Guid,
 * or with an unchanged string or reference.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcSparseVector3Ref : cruiser.generated.SdcRef
	{
		/// <summary>
		/// Shared static reference pairing this tag with Guid.Empty.
		/// </summary>
		public static SdcSparseVector3Ref Empty = new SdcSparseVector3Ref(Guid.Empty);

		public SdcSparseVector3Ref(SdcSparseVector3Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcSparseVector3Ref(String source) : base(source)
		{
		}
		public SdcSparseVector3Ref() : base("SPARSEVECTOR3", Guid.NewGuid())
		{
		}

		public SdcSparseVector3Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcSparseVector3Ref(Guid source) : base("SPARSEVECTOR3", source)
		{

		}
	}
}

namespace ExactMeasureGdtView.Models
{
	/// <summary>
	/// State of a segment based on the
	/// number of last datums of a segment.
	/// </summary>
	public enum SegmentDatumState
	{
		/// <summary>
		/// The ToAdd members name the next datum the segment still needs.
		/// </summary>
		DatAToAdd,
		DatBToAdd,
		DatCToAdd,
		DatABC,
		DatA,
		DatAB,
		NoDatum
	} // SegmentDatumState
} // ExactMeasureGdtView.Models

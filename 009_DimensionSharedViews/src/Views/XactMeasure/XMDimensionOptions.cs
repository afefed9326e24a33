namespace DimensionSharedViews.Views.XactMeasure
{
    /// <summary>
    /// Reordering these members changes their numeric values, and that matters wherever they are
    /// stored or compared as numbers.
    /// </summary>
    public enum TwoSegmentSubTypes
    {
        Single,
        SingleOnly,
        Multiple,
        Composite,
        PerunitAllowed
    }

    public enum ToleranceStateTypes
    {
        Single,
        Multiple,
        Composite,
        Perunit,
        // ExactMeasureGdtView's states of its two-line frame editor.
        Basic,
        Standard
    }

    public enum Segment1DatumState
    {
        Segment1DatAToAdd, Segment1DatBToAdd, Segment1DatCToAdd, Segment1ABC, Segment1A, Segment1AB, Segment1NoDatum,
        // The same states under the names ExactMeasureGdtView uses: HasDatumX is the datum slot to fill next.
        HasDatumA = Segment1DatAToAdd, HasDatumB = Segment1DatBToAdd, HasDatumC = Segment1DatCToAdd, None = Segment1NoDatum
    }

    public enum Segment2DatumState
    {
        Segment2DatAToAdd, Segment2DatBToAdd, Segment2DatCToAdd, Segment2ABC, Segment2A, Segment2AB, Segment2NoDatum,
        // The same states under the names ExactMeasureGdtView uses: HasDatumX is the datum slot to fill next.
        HasDatumA = Segment2DatAToAdd, HasDatumB = Segment2DatBToAdd, HasDatumC = Segment2DatCToAdd, None = Segment2NoDatum
    }

    /// <summary>
    /// The declared order from Primary to Tertiary gives the values 0 to 2, which follow the datum
    /// precedence.
    /// </summary>
    public enum DatumOrder
    {
        Primary, Secondary, Tertiary
    }
}

namespace BlueFire.Core.Data.Reporting.Dimensions
{
    /// <summary>
    /// One Visit per concrete dimension; Dimension.Accept dispatches to the overload of its type.
    /// </summary>
    public interface IDimensionVisitor<out TResult>
    {
        TResult Visit(AngleDimension dimension);
        TResult Visit(DistanceDimension dimension);
        TResult Visit(FeatureDimension dimension);
        TResult Visit(FreePointDimension dimension);
    }
}

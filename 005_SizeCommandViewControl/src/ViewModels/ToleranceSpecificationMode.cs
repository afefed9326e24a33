namespace SizeCommandViewControl.ViewModels
{
    /// <summary>
    /// Three ways of specifying a tolerance: deviation limits, a tolerance code or a size range.
    /// </summary>
    public enum ToleranceSpecificationMode
    {
        DEVIATION_LIMIT_MODE,
        TOLERANCE_CODE_MODE,
        SIZE_RANGE_MODE
    }
}

/*
 * Converts between two tolerance symbol enumerations by member name rather than by number. Each
 * method formats the source value as its name and parses that name in the target enum. Names must
 * match exactly, including case. The TryParse result is discarded, so a value whose name is
 * missing from the target comes back as the target's zero value.
 */
namespace DimensionSharedViews.Models
{
    using PCDLRN;
    using System;

    public static class ToleraneTypeConverter
    {
        #region ToleranceSymbol To ExsectMeasureToleranceSymbol

        /// <summary>
        /// Convert ToleranceSymbolType to ExectMeasureToleranceSymbolType
        /// </summary>
        /// <param name="i_ToleranceSymbolType"></param>
        /// <returns></returns>
        public static ExectMeasureToleranceSymbolType ToExactToleranceType(this ToleranceSymbolType i_ToleranceSymbolType)
        {
            ExectMeasureToleranceSymbolType enumResult;

            // When the name is missing from the target enum, TryParse fails and the result is
            // zero, so a failed mapping looks the same as a real zero member.
            _ = Enum.TryParse(i_ToleranceSymbolType.ToString(), out enumResult);

            return enumResult;
        }

        /// <summary>
        /// Convert ToleranceSymbolType integer to ExectMeasureToleranceSymbolType
        /// </summary>
        /// <param name="i_ToleranceSymbolTypeInt"></param>
        /// <returns></returns>
        public static ExectMeasureToleranceSymbolType ToExactToleranceType(int i_ToleranceSymbolTypeInt)
        {
            ExectMeasureToleranceSymbolType enumResult;

            // The integer is first cast to the source enum. A number with no named member formats
            // as its digits, so 99 becomes "99", which TryParse accepts as a number and returns as
            // 99 in the target enum.
            _ = Enum.TryParse(((ToleranceSymbolType)i_ToleranceSymbolTypeInt).ToString(), out enumResult);

            return enumResult;
        }

        /// <summary>
        /// Convert ExectMeasureToleranceSymbolType to ToleranceSymbolType
        /// </summary>
        /// <param name="i_ExectMeasureToleranceSymbolType"></param>
        /// <returns></returns>
        public static ToleranceSymbolType ToGeometricToleranceType(ExectMeasureToleranceSymbolType i_ExectMeasureToleranceSymbolType)
        {
            ToleranceSymbolType enumResult;

            // Same name-based mapping in the other direction, so a round trip keeps a value only
            // when its name exists in both enums.
            _ = Enum.TryParse(i_ExectMeasureToleranceSymbolType.ToString(), out enumResult);

            return enumResult;
        }

        /// <summary>
        /// Convert ExectMeasureToleranceSymbolType integer to ToleranceSymbolType
        /// </summary>
        /// <param name="i_ExectMeasureToleranceSymbolTypeInt"></param>
        /// <returns></returns>
        public static ToleranceSymbolType ToGeometricToleranceType(int i_ExectMeasureToleranceSymbolTypeInt)
        {
            ToleranceSymbolType enumResult;

            // The integer is read as an ExectMeasureToleranceSymbolType before mapping, so the
            // same number can mean a different symbol than in the opposite overload.
            _ = Enum.TryParse(((ExectMeasureToleranceSymbolType)i_ExectMeasureToleranceSymbolTypeInt).ToString(), out enumResult);

            return enumResult;
        }
        #endregion
    }
}

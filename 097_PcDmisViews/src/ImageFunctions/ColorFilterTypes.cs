/*
 * Three colour channels usable as a filter, valued 0, 1 and 2.
 */
namespace ImageFunctions {
    #region Values for Operation types.
    public enum ColorFilterTypes { Red, Green, Blue };
    #endregion
}

/*
 * Declares five filter enums. Four offer All, True and False as a three-way choice, and
 * WhereFromFilterEnum lists All plus eight named sources.
 */
namespace BriveLix
{
    public enum CatalogFilterEnum
    {
        All = 0,
        True = 1,
        False = 2
    }

    public enum MandatoryFilterEnum
    {
        All = 0,
        True = 1,
        False = 2
    }

    public enum PredefinedFilterEnum
    {
        All = 0,
        True = 1,
        False = 2
    }

    public enum StatusFilterEnum
    {
        All = 0,
        True = 1,
        False = 2
    }

    public enum WhereFromFilterEnum
    {
        /// <summary>
        /// All is 0 in every enum here, so a field left at its default value holds All.
        /// </summary>
        All = 0,
        SYST = 1,
        PCD_HEADER = 2,
        PCD_DIM = 3,
        TRACE = 4,
        QDAS_CFG = 5,
        UI_1 = 6,
        UI_2 = 7,
        UI_3 = 8
    }

}

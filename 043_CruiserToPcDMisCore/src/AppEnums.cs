/*
 * Enumerations for star tips, languages, themes and import sources; each begins at a NONE value of
 * -1, so real members count from 0.
 */
namespace CruiserToPcDMis.Core
{
    public enum StarTipEnum
    {
        STARTIP_NONE = -1,
        STARTIP_1, STARTIP_2, STARTIP_3, STARTIP_4, STARTIP_5,
        STARTIP_COUNT
    };

    public enum LanguageTypeEnum
    {
        LANG_NONE = -1,
        LANG_ENG,
        LANG_ITA, LANG_FRN, LANG_GRM, LANG_SPN, LANG_PRT, LANG_JPN, LANG_CHN, LANG_KOR, LANG_POL,
        LANG_RUS, LANG_CZE, LANG_SWE,
        /// <summary>
        /// LANG_NUM_LANGS is 17, the number of languages listed above it.
        /// </summary>
        LANG_TWN, LANG_TRK, LANG_HNG, LANG_NLD, LANG_NUM_LANGS
    };

    public enum ThemeTypeEnum
    {
        THEME_NONE = -1,
        THEME_DARK,THEME_LIGHT, LANG_NUM_LANGS
    };

    public enum ImportTypeEnum
    {
        IMPORT_NONE = -1,
        IMPORT_FROM_FILE = 0,
        IMPORT_FROM_WEB, LANG_NUM_LANGS
    };

}

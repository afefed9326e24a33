/*
 * File name suffixes for metil and analysis JSON files.
 */
namespace CruiserToPcDMis.Core
{
    public static class Consts
    {
        public static string metILpostfix = "metil.json";
        public static string analysisPostFix = "analysis.json";
    }
}

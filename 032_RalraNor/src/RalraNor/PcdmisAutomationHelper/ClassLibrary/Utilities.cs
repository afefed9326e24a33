/*
 * Converts a true-position feature modifier between its enum value and its text name, in both
 * directions. The two methods use the same four names, NONE, LMC, MMC and RFS, so a known value
 * comes back unchanged after a round trip through text.
 */
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// All utilities reside in this class.
    /// </summary>
    public class Utilities
    {
        public static string ConvertTPModifierEnumToString(LegacyDimensionFeatureModifierEnum tpModifier)
        {
            string modifier = "NONE";
            switch (tpModifier)
            {
                case LegacyDimensionFeatureModifierEnum.NONE:
                    modifier = "NONE";
                    break;
                case LegacyDimensionFeatureModifierEnum.LMC:
                    modifier = "LMC";
                    break;
                case LegacyDimensionFeatureModifierEnum.MMC:
                    modifier = "MMC";
                    break;
                case LegacyDimensionFeatureModifierEnum.RFS:
                    modifier = "RFS";
                    break;
                // Any enum value other than the four named ones maps to NONE, for example a value
                // cast from an unlisted integer.
                default:
                    modifier = "NONE";
                    break;

            }

            return modifier;
        }

        public static LegacyDimensionFeatureModifierEnum ConvertStringToTPModifierEnum(string tpModifierString)
        {
            LegacyDimensionFeatureModifierEnum modifier = LegacyDimensionFeatureModifierEnum.NONE;
            
            // Matching ignores case, so "mmc" and "Mmc" both give MMC. A null string throws a
            // NullReferenceException at ToUpper.
            switch(tpModifierString.ToUpper())
            {
                case "NONE":
                    modifier = LegacyDimensionFeatureModifierEnum.NONE;
                    break;
                case "LMC":
                    modifier = LegacyDimensionFeatureModifierEnum.LMC;
                    break;
                case "MMC":
                    modifier = LegacyDimensionFeatureModifierEnum.MMC;
                    break;
                case "RFS":
                    modifier = LegacyDimensionFeatureModifierEnum.RFS;
                    break;
                // Unknown text such as "MAX" gives NONE, so the result cannot be told apart from
                // an explicit "NONE".
                default:
                    modifier = LegacyDimensionFeatureModifierEnum.NONE;
                    break;
            }
            
            return modifier;
        }
    }
}

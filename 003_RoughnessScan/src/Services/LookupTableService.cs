/*
 * Builds a fixed roughness lookup table in memory and can save it as XML. CreateLookupTable fills
 * a RoughnessStandard with a metric set and an English set, each an ordered list of five rows.
 * Each row's Rt/Rz, Ra and RSm ranges adjoin the next row's, and each row maps to cutoff, length
 * and point-spacing values. CreateLookupTableXmlFile makes sure the target folder exists, builds
 * the table through CreateLookupTable and passes it to the table's XmlSerialize. Only ISO_4288 has
 * a case.
 */
using RoughnessScan.Models;
using System.Collections.Generic;
using System.IO;

namespace RoughnessScan.Services
{
    public static class LookupTableService
    {
        /// <summary>
        /// Each member needs a case in CreateLookupTable's switch; a member without one makes it
        /// return null.
        /// </summary>
        public enum RoughnessStandardEnum
        {
            ISO_4288,
        }

        public static RoughnessStandard CreateLookupTable(RoughnessStandardEnum standard)
        {
            // Stays null when the switch has no case for the value, so null is the result for any
            // unhandled member.
            RoughnessStandard t_Standard = null;

            switch (standard)
            {
                case RoughnessStandardEnum.ISO_4288:
                    t_Standard = new RoughnessStandard("ISO 4288");
                    // Metric parameter setting
                    t_Standard.ParameterSetInMetricSystem = new RoughnessParameterSet(RoughnessParameterSystemEnum.Metric);
                    // Rows go in from the smallest to the largest ranges, and each row's minimum
                    // Rt/Rz, Ra and RSm equal the previous row's maxima. Together the rows cover
                    // Rt/Rz from 0.025 to 200 without gaps.
                    t_Standard.ParameterSetInMetricSystem.RoughnessSettings = new List<RoughnessSetting>();
                    // In every metric row Ln is five times LambdaC and Lt is 1.2 times Ln; here
                    // 0.08 × 5 = 0.4 and 0.4 × 1.2 = 0.48.
                    t_Standard.ParameterSetInMetricSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                        {
                            MinRtRzInMicro = 0.025,
                            MaxRtRzInMicro = 0.1,
                            MinRaInMicro = 0.006,
                            MaxRaInMicro = 0.02,
                            MinRSm = 0.013,
                            MaxRSm = 0.04,
                            LambdaC = 0.08,
                            LambdaS = 2.5,
                            Ln = 0.4,
                            Lt = 0.48,
                            PointDistance = 0.5,
                        });
                    // A value on a shared boundary, such as Rt/Rz 0.1, matches both this row's
                    // minimum and the previous row's maximum. Which row is chosen depends on how
                    // the caller compares the bounds.
                    t_Standard.ParameterSetInMetricSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                        {
                            MinRtRzInMicro = 0.1,
                            MaxRtRzInMicro = 0.5,
                            MinRaInMicro = 0.02,
                            MaxRaInMicro = 0.1,
                            MinRSm = 0.04,
                            MaxRSm = 0.13,
                            LambdaC = 0.25,
                            LambdaS = 2.5,
                            Ln = 1.25,
                            Lt = 1.5,
                            PointDistance = 0.5,
                        });
                    // This row spans Rt/Rz 0.5 to 10, a factor of 20, and Ra 0.1 to 2.0 over the
                    // same factor.
                    t_Standard.ParameterSetInMetricSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                        {
                            MinRtRzInMicro = 0.5,
                            MaxRtRzInMicro = 10.0,
                            MinRaInMicro = 0.1,
                            MaxRaInMicro = 2.0,
                            MinRSm = 0.13,
                            MaxRSm = 0.4,
                            LambdaC = 0.8,
                            LambdaS = 2.5,
                            Ln = 4.0,
                            Lt = 4.8,
                            PointDistance = 0.5,
                        });
                    // From this row on, LambdaS and PointDistance grow with the range: LambdaS
                    // rises from 2.5 to 8.0 and PointDistance from 0.5 to 1.0.
                    t_Standard.ParameterSetInMetricSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                        {
                            MinRtRzInMicro = 10.0,
                            MaxRtRzInMicro = 50.0,
                            MinRaInMicro = 2.0,
                            MaxRaInMicro = 10.0,
                            MinRSm = 0.4,
                            MaxRSm = 1.3,
                            LambdaC = 2.5,
                            LambdaS = 8.0,
                            Ln = 12.5,
                            Lt = 15.0,
                            PointDistance = 1.0,
                        });
                    // This is the last metric row, so an Rt/Rz above 200 or below 0.025 falls
                    // outside every row of this set.
                    t_Standard.ParameterSetInMetricSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                        {
                            MinRtRzInMicro = 50.0,
                            MaxRtRzInMicro = 200.0,
                            MinRaInMicro = 10.0,
                            MaxRaInMicro = 80.0,
                            MinRSm = 1.3,
                            MaxRSm = 4.0,
                            LambdaC = 8.0,
                            LambdaS = 25.0,
                            Ln = 40.0,
                            Lt = 48.0,
                            PointDistance = 5.0,
                        });

                    // English parameter setting
                    t_Standard.ParameterSetInEnglishSystem = new RoughnessParameterSet(RoughnessParameterSystemEnum.English);
                    // The English rows are separate literals, not computed from the metric rows,
                    // so editing one set leaves the other unchanged. Their Rt/Rz ranges run from 1
                    // to 8000 in the same pattern of five adjoining rows.
                    t_Standard.ParameterSetInEnglishSystem.RoughnessSettings = new List<RoughnessSetting>();
                    // Here Ln is not exactly five times LambdaC (0.016 against 0.003 × 5 = 0.015),
                    // and Lt 0.019 is about 1.19 × Ln. Only the second and fourth English rows
                    // give exactly 5 and 1.2.
                    t_Standard.ParameterSetInEnglishSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.English)
                        {
                            MinRtRzInMicro = 1.0,
                            MaxRtRzInMicro = 4,
                            MinRaInMicro = 0.2,
                            MaxRaInMicro = 0.8,
                            MinRSm = 500,
                            MaxRSm = 1600,
                            LambdaC = 0.003,
                            LambdaS = 100.0,
                            Ln = 0.016,
                            Lt = 0.019,
                            PointDistance = 20.0,
                        });
                    // MinRaInMicro (0.8) equals the previous row's MaxRaInMicro (0.8). This Ra
                    // range adjoins the row above, like the Rt/Rz ranges.
                    t_Standard.ParameterSetInEnglishSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.English)
                        {
                            MinRtRzInMicro = 4.0,
                            MaxRtRzInMicro = 20,
                            MinRaInMicro = 0.8,
                            MaxRaInMicro = 4.0,
                            MinRSm = 1600,
                            MaxRSm = 5000,
                            LambdaC = 0.01,
                            LambdaS = 100.0,
                            Ln = 0.05,
                            Lt = 0.06,
                            PointDistance = 20.0,
                        });
                    // Rt/Rz jumps twentyfold here, from 20 to 400, and RSm starts at 5000, the
                    // previous row's upper bound.
                    t_Standard.ParameterSetInEnglishSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.English)
                        {
                            MinRtRzInMicro = 20.0,
                            MaxRtRzInMicro = 400,
                            MinRaInMicro = 4.0,
                            MaxRaInMicro = 80.0,
                            MinRSm = 5000,
                            MaxRSm = 16000,
                            LambdaC = 0.03,
                            LambdaS = 100.0,
                            Ln = 0.16,
                            Lt = 0.19,
                            PointDistance = 20.0,
                        });
                    // LambdaS changes for the first time in the English set in this row, from 100
                    // to 300, and PointDistance doubles from 20 to 40.
                    t_Standard.ParameterSetInEnglishSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.English)
                        {
                            MinRtRzInMicro = 400.0,
                            MaxRtRzInMicro = 2000,
                            MinRaInMicro = 80.0,
                            MaxRaInMicro = 400.0,
                            MinRSm = 16000,
                            MaxRSm = 50000,
                            LambdaC = 0.1,
                            LambdaS = 300.0,
                            Ln = 0.5,
                            Lt = 0.6,
                            PointDistance = 40.0,
                        });
                    // The final English row ends at Rt/Rz 8000 and Ra 3000; values beyond these
                    // match no row.
                    t_Standard.ParameterSetInEnglishSystem.RoughnessSettings.Add(
                        new RoughnessSetting(RoughnessParameterSystemEnum.English)
                        {
                            MinRtRzInMicro = 2000.0,
                            MaxRtRzInMicro = 8000,
                            MinRaInMicro = 400.0,
                            MaxRaInMicro = 3000,
                            MinRSm = 50000,
                            MaxRSm = 160000,
                            LambdaC = 0.3,
                            LambdaS = 1000,
                            Ln = 1.6,
                            Lt = 1.9,
                            PointDistance = 200.0,
                        });
                    break;
                default:
                    break;
            }
            return t_Standard;
        }

        public static void CreateLookupTableXmlFile(string fileName, RoughnessStandardEnum standard)
        {
            // Creates the parent directory of the file name if the folder doesn't exist
            string t_DirectoryPath = Path.GetDirectoryName(fileName);
            // A bare file name such as table.xml has an empty directory part, so no folder is
            // created and the path stays relative to the current directory.
            if (!string.IsNullOrEmpty(t_DirectoryPath) && !Directory.Exists(t_DirectoryPath))
            {
                // CreateDirectory also creates any missing parent folders along the path.
                Directory.CreateDirectory(t_DirectoryPath);
            }
            RoughnessStandard t_RoughhnessStandard = LookupTableService.CreateLookupTable(standard);
            // The table is built fresh on each call and then handed, with the file name, to its
            // XmlSerialize method.
            t_RoughhnessStandard.XmlSerialize(fileName);
        }
    }
}

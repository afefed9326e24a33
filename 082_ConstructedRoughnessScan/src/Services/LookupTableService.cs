/*
 * Builds the roughness lookup table for ISO 4288, the one supported standard, and can write it to
 * an XML file. CreateLookupTable creates a RoughnessStandard with a metric set and an inch set,
 * each a list of five RoughnessSetting rows in order of rising roughness. CreateLookupTableXmlFile
 * calls it, makes sure the target folder exists, and passes the result to XmlSerialize. Nothing is
 * cached: each call builds a new object graph, so a caller can change the returned table without
 * affecting later calls.
 */
#region using

using System.Collections.Generic;
using System.IO;
using ConstructedRoughnessScan.Models;

#endregion

namespace ConstructedRoughnessScan.Services
{
    public static class LookupTableService
    {
        /// <summary>
        /// Chooses which table CreateLookupTable builds. ISO_4288 is the only member, so it is the
        /// only value that produces a table.
        /// </summary>
        public enum RoughnessStandardEnum
        {
            ISO_4288
        }

        /// <summary>
        /// Returns a new RoughnessStandard for ISO_4288. Any other value, such as an integer cast
        /// to this enum, returns null, because the variable starts as null and only the single
        /// branch assigns it.
        /// </summary>
        public static RoughnessStandard CreateLookupTable(RoughnessStandardEnum standard)
        {
            RoughnessStandard roughnessStandard = null;

            if (standard == RoughnessStandardEnum.ISO_4288)
            {
                // The unit system is set on each parameter set and again on every row, so rows
                // added to a set must use that set's system. In the inch set, Ln is only about 5 ×
                // λc: λc 0.03 gives Ln 0.16, and λc 0.003 gives Ln 0.016.
                roughnessStandard = new RoughnessStandard("ISO 4288")
                {
                    ParameterSetInMetricSystem = new RoughnessParameterSet(RoughnessParameterSystemEnum.Metric)
                    {
                        RoughnessSettings = new List<RoughnessSetting>()
                        {                            
                            new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                            {
                                // Metric rows: each row covers an Rt/Rz, Ra and RSm band and gives
                                // the λc and λs cut-offs, the lengths and the point spacing for
                                // that band. The bands adjoin, because each row's maximums are the
                                // next row's minimums; for Rt/Rz the shared limits are 0.1, 0.5,
                                // 10 and 50. Ln is exactly 5 × λc and Lt is 1.2 × Ln, so λc 0.8
                                // gives Ln 4 and Lt 4.8. Going by the view's column headers,
                                // Rt/Rz, Ra, λs and point distance are in µm, and RSm, λc, Ln and
                                // Lt are in mm.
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
                                PointDistance = 0.5
                            },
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
                                PointDistance = 0.5
                            },
                            new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                            {
                                MinRtRzInMicro = 0.5,
                                MaxRtRzInMicro = 10,
                                MinRaInMicro = 0.1,
                                MaxRaInMicro = 2,
                                MinRSm = 0.13,
                                MaxRSm = 0.4,
                                LambdaC = 0.8,
                                LambdaS = 2.5,
                                Ln = 4,
                                Lt = 4.8,
                                PointDistance = 0.5
                            },
                            new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                            {
                                MinRtRzInMicro = 10,
                                MaxRtRzInMicro = 50,
                                MinRaInMicro = 2,
                                MaxRaInMicro = 10,
                                MinRSm = 0.4,
                                MaxRSm = 1.3,
                                LambdaC = 2.5,
                                LambdaS = 8,
                                Ln = 12.5,
                                Lt = 15,
                                PointDistance = 1
                            },
                            new RoughnessSetting(RoughnessParameterSystemEnum.Metric)
                            {
                                MinRtRzInMicro = 50,
                                MaxRtRzInMicro = 200,
                                MinRaInMicro = 10,
                                MaxRaInMicro = 80,
                                MinRSm = 1.3,
                                MaxRSm = 4,
                                LambdaC = 8,
                                LambdaS = 25,
                                Ln = 40,
                                Lt = 48,
                                PointDistance = 5
                            }
                        }
                    },
                    ParameterSetInEnglishSystem = new RoughnessParameterSet(RoughnessParameterSystemEnum.English)
                    {
                        RoughnessSettings = new List<RoughnessSetting>()
                        {

                            new RoughnessSetting(RoughnessParameterSystemEnum.English)
                            {
                                // Inch rows: Rt/Rz, Ra, RSm, λs and point distance are in µin, λc,
                                // Ln and Lt in inches. Lt is rounded to about 1.2 × Ln, for
                                // example 0.16 gives 0.19. The Ra ranges adjoin: the second row
                                // starts at 0.8, the first row's maximum.
                                MinRtRzInMicro = 1,
                                MaxRtRzInMicro = 4,
                                MinRaInMicro = 0.2,
                                MaxRaInMicro = 0.8,
                                MinRSm = 500,
                                MaxRSm = 1600,
                                LambdaC = 0.003,
                                LambdaS = 100,
                                Ln = 0.016,
                                Lt = 0.019,
                                PointDistance = 20
                            },
                            new RoughnessSetting(RoughnessParameterSystemEnum.English)
                            {
                                MinRtRzInMicro = 4,
                                MaxRtRzInMicro = 20,
                                MinRaInMicro = 0.8,
                                MaxRaInMicro = 4,
                                MinRSm = 1600,
                                MaxRSm = 5000,
                                LambdaC = 0.01,
                                LambdaS = 100,
                                Ln = 0.05,
                                Lt = 0.06,
                                PointDistance = 20
                            },
                            new RoughnessSetting(RoughnessParameterSystemEnum.English)
                            {
                                MinRtRzInMicro = 20,
                                MaxRtRzInMicro = 400,
                                MinRaInMicro = 4,
                                MaxRaInMicro = 80,
                                MinRSm = 5000,
                                MaxRSm = 16000,
                                LambdaC = 0.03,
                                LambdaS = 100,
                                Ln = 0.16,
                                Lt = 0.19,
                                PointDistance = 20
                            },
                            new RoughnessSetting(RoughnessParameterSystemEnum.English)
                            {
                                MinRtRzInMicro = 400,
                                MaxRtRzInMicro = 2000,
                                MinRaInMicro = 80,
                                MaxRaInMicro = 400,
                                MinRSm = 16000,
                                MaxRSm = 50000,
                                LambdaC = 0.1,
                                LambdaS = 300,
                                Ln = 0.5,
                                Lt = 0.6,
                                PointDistance = 40
                            },
                            new RoughnessSetting(RoughnessParameterSystemEnum.English)
                            {
                                MinRtRzInMicro = 2000,
                                MaxRtRzInMicro = 8000,
                                MinRaInMicro = 400,
                                MaxRaInMicro = 3000,
                                MinRSm = 50000,
                                MaxRSm = 160000,
                                LambdaC = 0.3,
                                LambdaS = 1000,
                                Ln = 1.6,
                                Lt = 1.9,
                                PointDistance = 200
                            }
                        }
                    }
                };

            }

            return roughnessStandard;
        }

        /// <summary>
        /// Builds the table for the given standard and writes it to fileName, creating any missing
        /// folders on the path first.
        /// </summary>
        public static void CreateLookupTableXmlFile(string fileName, RoughnessStandardEnum standard)
        {
            // For a bare file name such as "iso4288.xml", GetDirectoryName returns an empty
            // string, so the check skips folder creation and the path stays relative to the
            // current directory.
            var directoryPath = Path.GetDirectoryName(fileName);

            if (!string.IsNullOrEmpty(directoryPath) && !Directory.Exists(directoryPath))
            {
                // CreateDirectory creates every missing level, so "tables\iso\iso4288.xml" creates
                // both tables and tables\iso.
                Directory.CreateDirectory(directoryPath);
            }

            var roughnessStandard = CreateLookupTable(standard);

            // Both the metric and inch parameter sets are part of the one RoughnessStandard, so a
            // single XmlSerialize call covers both.
            roughnessStandard.XmlSerialize(fileName);
        }
    }
}

/*
 * Exports measured and evaluated profile data to a text file in one of two layouts, chosen by
 * ExportFormat. In the TXT layout the point distance is written first, which creates or overwrites
 * the file; then the optional results block and the requested profiles are appended with section
 * headers. In the PROFILE layout a title line and a length and resolution line start the file, and
 * the profiles follow without headers, with the measured points scaled by 1000. The Is...Required
 * flags pick which profiles appear, and ResultProfiles and MeasuredValues must be set before
 * writing.
 */
using RoughnessClassLibrary.Geometry;
using RougnnessEvaluation.Models.Enums;
using System.Collections.Generic;
using System.IO;

namespace RougnnessEvaluation.Models
{
    public class RoughnessProfileReporter
    {
        public ProfileResults ResultProfiles { get; set; }
        public List<double> MeasuredValues { get; set; }
        public double PointDistance { get; set; }
        public bool IsInMetric { get; set; }

        public bool IsDProfileRequired { get; set; }

        public bool IsPProfileRequired { get; set; }

        public bool IsWProfile13565Required { get; set; }

        public bool IsRProfile13565Required { get; set; }

        public bool IsWProfile4287Required { get; set; }

        public bool IsRProfile4287Required { get; set; }

        public bool IsResultRequired { get; set; }

        public ExportProfileFormatEnum ExportFormat { get; set; }
        public string CommandId { get; set; }
        public string ReferenceId { get; set; }

        public double Lt { get; set; }

        public RoughnessProfileReporter()
        {
        }

        /// <summary>
        /// Any ExportFormat other than TXT or PROFILE writes nothing. Each branch must start with a
        /// method that opens the file without append, because every later writer appends.
        /// </summary>
        public void writeToFile(string fullFileName)
        {
            if (ExportFormat == ExportProfileFormatEnum.TXT)
            {
                // write Point Distance
                writePointDistanceToFile(fullFileName);

                // write results
                if (IsResultRequired)
                {
                    writeResultsToFile(fullFileName);
                }
                // write profiles
                writeProfiles(fullFileName, true, 1);
            }
            else if (ExportFormat == ExportProfileFormatEnum.PROFILE)
            {
                writePRHeaderToFile(fullFileName);
                writeProfiles(fullFileName, false, 1000);
            }
        }
        /// <summary>
        /// Names the profile type after the first set flag, in the order P, 13565 W, 13565 R, 4287
        /// W, 4287 R, and falls back to DProfile. The resolution is the point count divided by Lt:
        /// 4000 points over Lt = 4 gives 1000. Because the division is done in double, Lt = 0
        /// yields Infinity, or NaN when there are no points.
        /// </summary>
        private void writePRHeaderToFile(string resultFileName)
        {
            using (StreamWriter sw = new StreamWriter(resultFileName))
            {
                string prType = "DProfile";
                if (IsPProfileRequired)
                {
                    prType = "PProfile";
                }
                else if (IsWProfile13565Required)
                {
                    prType = "13565WProfile";
                }
                else if (IsRProfile13565Required)
                {
                    prType = "13565RProfile";
                }
                else if (IsWProfile4287Required)
                {
                    prType = "4287WProfile";
                }
                else if (IsRProfile4287Required)
                {
                    prType = "4287RProfile";
                }

                string unit = IsInMetric ? "mm" : "inch";
                sw.WriteLine("Profil " + CommandId + "_" + ReferenceId + " " + prType + " (" + unit + ")");
                int profileCount = MeasuredValues.Count;
                sw.WriteLine(string.Format("X-len = {0} X-resolution {1} points/scanline: {2}",
                    Lt, profileCount / Lt, profileCount));
            }
        }

        private void writePointDistanceToFile(string resultFileName)
        {
            using (StreamWriter sw = new StreamWriter(resultFileName))
            {
                string unit = IsInMetric ? "mm" : "inch";
                sw.WriteLine(string.Format("[Point Distance] :{0} ({1})", PointDistance, unit));
            }
        }

        /// <summary>
        /// Appends the ISO 13565 values first, then the ISO 4287 values, and ends the block with a
        /// blank line.
        /// </summary>
        private void writeResultsToFile(string resultFileName)
        {
            using (StreamWriter sw = new StreamWriter(resultFileName, true))
            {
                sw.WriteLine("Results:");
                ResultProfiles.ISO13565ProfileResult.writeResultsToFile(sw, resultFileName);
                ResultProfiles.ISO4287ProfileResult.writeResultsToFile(sw, resultFileName);
                sw.WriteLine("");
            }
        }

        /// <summary>
        /// Writes every requested profile into the same file, in the fixed order D, P, 13565 W,
        /// 13565 R, 4287 W, 4287 R. The amplifier scales only the measured D-profile points; the
        /// other profiles are written as stored.
        /// </summary>
        private void writeProfiles(string resultFileName, bool needHeaderFooter, int amplifier)
        {
            var si = ResultProfiles.ISO13565ProfileResult;
            var ri = ResultProfiles.ISO4287ProfileResult;
            using (StreamWriter sw = new StreamWriter(resultFileName, true))
            {
                if (IsDProfileRequired)
                {
                    if (needHeaderFooter)
                    {
                        sw.WriteLine("");
                        sw.WriteLine(string.Format("[D Profile]    Total number of points:{0}", MeasuredValues.Count));
                    }
                    foreach (double m in MeasuredValues)
                    {
                        // WriteLine(double) formats with the current culture, like the formatted
                        // lines elsewhere.
                        sw.WriteLine(m * amplifier);
                    }
                    if (needHeaderFooter)
                    {
                        sw.WriteLine("");
                    }
                }
                if (IsPProfileRequired)
                {
                    ri.writePProfileToFile(sw, resultFileName, needHeaderFooter);
                }
                if (IsWProfile13565Required)
                {
                    si.writeWProfileToFile(sw, resultFileName, needHeaderFooter);
                }
                if (IsRProfile13565Required)
                {
                    si.writeRProfileToFile(sw, resultFileName, needHeaderFooter);
                }
                if (IsWProfile4287Required)
                {
                    ri.writeWProfileToFile(sw, resultFileName, needHeaderFooter);
                }
                if (IsRProfile4287Required)
                {
                    ri.writeRProfileToFile(sw, resultFileName, needHeaderFooter);
                }
            }
        }

    }
}

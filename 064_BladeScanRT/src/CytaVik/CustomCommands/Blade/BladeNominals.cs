/*
 * Writes and reads the keyword text of a blade nominal file for a BladeSections list and its unit.
 * writeToFile builds the whole text in memory with invariant culture and round-trip number
 * formats, then writes it in one call. readFromFile splits each line into tokens, takes UNITS
 * itself and hands each SECTION header to readSection, which consumes that section's end, CHANGES
 * and point lines through the shared line index. readEnd and readPoint parse single lines, while
 * endLine and convexToken produce the matching text when writing. The parsed list replaces
 * Sections only after every line has been read.
 */
namespace CytaVik.CustomCommands.Blade
{
    using System;
    using System.Globalization;
    using System.IO;
    using System.Text;

    /// <summary>
    /// A blade nominal file (.nom): a keyword text file that BladeScanRT's import (BladeNominalsService) reads.
    /// <code>
    /// UNITS MM|INCH
    /// NUM_SECT n
    /// SECTION name pointCount skewAngle [+X|-X|+Y|-Y|+Z] [SKEWED|SKEWED_BLADE]
    /// NOSE i1 [i2 SQUARE|PARTIAL] [FORCE]
    /// TAIL i1 [i2 SQUARE|PARTIAL] [FORCE]
    /// CHANGES leChange teChange
    /// x y z i j k minusTol plusTol          (one line a point)
    /// </code>
    /// Indices are 1-based point numbers.
    /// </summary>
    public class BladeNominals
    {
        /// <summary>
        /// Splitting on spaces and commas with empty entries removed makes runs of separators, such
        /// as a comma followed by a space, count as one.
        /// </summary>
        private static readonly char[] Separators = { ' ', ',' };

        /// <summary>
        /// An empty metric nominal.
        /// </summary>
        public BladeNominals() : this(UnitEnum.Metric, new BladeSections())
        {
        }

        public BladeNominals(UnitEnum unit, BladeSections sections)
        {
            Unit = unit;
            Sections = sections;
        }

        public UnitEnum Unit { get; set; }

        public BladeSections Sections { get; private set; }

        public void writeToFile(string fileName)
        {
            var text = new StringBuilder();
            // Any unit other than Metric is written as INCH.
            text.AppendLine("UNITS " + (Unit == UnitEnum.Metric ? "MM" : "INCH"));
            text.AppendLine("NUM_SECT " + Sections.Count.ToString(CultureInfo.InvariantCulture));
            foreach (var section in Sections)
            {
                var header = new StringBuilder();
                // The third token is the skew angle computed from the points when the section is
                // skewed, otherwise 0.
                header.AppendFormat(CultureInfo.InvariantCulture, "SECTION {0} {1} {2}", section.Name, section.PointCount, section.IsSkewed ? section.CalculateSkewAngle() : 0.0);
                string skew = section.IsSkewed ? (section.SkewPlaneMode == SkewPlaneCoordinatesEnum.XYPLANE ? "SKEWED_BLADE" : "SKEWED") : null;
                // The convex side token is written only when it is not the default ZPLUS, and the
                // skew keyword follows it; with ZPLUS the skew keyword takes the fifth token place
                // itself.
                if (section.ConvexSide != BladeConvexSideEnum.ZPLUS)
                {
                    header.Append(' ').Append(convexToken(section.ConvexSide));
                    if (skew != null) header.Append(' ').Append(skew);
                }
                else if (skew != null)
                {
                    header.Append(' ').Append(skew);
                }
                text.AppendLine(header.ToString());
                // readSection stops reading a section once its declared number of points is in, so
                // the end and CHANGES lines are written ahead of the points.
                text.AppendLine(endLine("NOSE", section.NoseEndType, section.NosePointIndex1, section.NosePointIndex2, section.NoseForceMCL));
                text.AppendLine(endLine("TAIL", section.TailEndType, section.TailPointIndex1, section.TailPointIndex2, section.TailForceMCL));
                text.AppendLine(string.Format(CultureInfo.InvariantCulture, "CHANGES {0:R} {1:R}", section.LEChange, section.TEChange));
                foreach (var point in section.Points)
                {
                    // The R format writes each double so that it parses back to the same value;
                    // the eight fields are position, vector, then minus and plus tolerance.
                    text.AppendLine(string.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} {2:R} {3:R} {4:R} {5:R} {6:R} {7:R}",
                        point.X, point.Y, point.Z, point.I, point.J, point.K, point.MTol, point.PTol));
                }
            }
            // WriteAllText replaces any existing file with the new text.
            File.WriteAllText(fileName, text.ToString());
        }

        /// <summary>Reads the file's sections as they stand in it (no transform); throws on a malformed file.</summary>
        public void readFromFile(string fileName)
        {
            // Read into a new list so that Sections changes only if the whole file parses; a
            // FormatException from a bad number leaves the old list in place.
            var sections = new BladeSections();
            // A file without UNITS reads as metric; INCH in any letter case gives Imperial, and
            // any other value gives Metric.
            Unit = UnitEnum.Metric;
            string[] lines = File.ReadAllLines(fileName);
            int index = 0;
            while (index < lines.Length)
            {
                string[] tokens = tokensOf(lines[index++]);
                // Blank lines are skipped, and lines with other keywords, NUM_SECT included, are
                // ignored here, so the section count comes from the SECTION lines actually found.
                if (tokens.Length == 0) continue;
                string keyWord = tokens[0].ToUpperInvariant();
                if (keyWord == "UNITS" && tokens.Length > 1)
                {
                    Unit = tokens[1].ToUpperInvariant() == "INCH" ? UnitEnum.Imperial : UnitEnum.Metric;
                }
                else if (keyWord == "SECTION")
                {
                    // readSection advances index past the lines it consumes, so this loop resumes
                    // at the first line it left unread.
                    sections.Add(readSection(tokens, lines, ref index));
                }
            }
            Sections = sections;
        }

        /// <summary>
        /// Header tokens are SECTION, name, point count and skew angle, followed from index 4 by
        /// convex side and skew keywords; the angle token is not read back. A missing name gives an
        /// empty name, and a missing count gives 0, which reads no further lines into the section.
        /// </summary>
        private static BladeSection readSection(string[] header, string[] lines, ref int index)
        {
            var section = new BladeSection(header.Length > 1 ? header[1] : string.Empty);
            // A count that is not an integer makes Convert.ToInt32 throw, which aborts the whole
            // read.
            int pointCount = header.Length > 2 ? Convert.ToInt32(header[2], CultureInfo.InvariantCulture) : 0;
            for (int t = 4; t < header.Length; t++)
            {
                string token = header[t].ToUpperInvariant();
                switch (token)
                {
                    case "+X": section.ConvexSide = BladeConvexSideEnum.XPLUS; break;
                    case "-X": section.ConvexSide = BladeConvexSideEnum.XMINUS; break;
                    case "+Y": section.ConvexSide = BladeConvexSideEnum.YPLUS; break;
                    case "-Y": section.ConvexSide = BladeConvexSideEnum.YMINUS; break;
                    case "SKEWED":
                        section.IsSkewed = true;
                        break;
                    case "SKEWED_BLADE":
                        section.IsSkewed = true;
                        if (t == 4) section.SkewPlaneMode = SkewPlaneCoordinatesEnum.XYPLANE;
                        break;
                }
            }

            // Reads until the declared number of point lines is in, the file ends, or the next
            // section begins.
            while (index < lines.Length && section.PointCount < pointCount)
            {
                string[] tokens = tokensOf(lines[index]);
                if (tokens.Length == 0)
                {
                    index++;
                    continue;
                }
                string keyWord = tokens[0].ToUpperInvariant();
                // The index is not advanced here, so the outer reader sees this SECTION or
                // NUM_SECT line again and handles it.
                if (keyWord == "SECTION" || keyWord == "NUM_SECT") break;
                index++;
                if (keyWord == "NOSE" || keyWord == "TAIL")
                {
                    readEnd(section, keyWord == "NOSE", tokens);
                }
                else if (keyWord == "CHANGES" && tokens.Length > 2)
                {
                    section.LEChange = double.Parse(tokens[1], CultureInfo.InvariantCulture);
                    section.TEChange = double.Parse(tokens[2], CultureInfo.InvariantCulture);
                }
                else if (tokens.Length >= 3 && double.TryParse(tokens[0], NumberStyles.Float, CultureInfo.InvariantCulture, out _))
                {
                    // A point line is any line of at least three tokens whose first token is a
                    // number; other unknown lines are skipped without error.
                    section.Points.Add(readPoint(tokens));
                }
            }

            // Height is the mean Z of the points; for example Z values 10, 12 and 14 give 12. With
            // no points Height keeps its constructor value of 0.
            if (section.PointCount > 0)
            {
                double height = 0.0;
                foreach (var point in section.Points) height += point.Z;
                section.Height = height / section.PointCount;
            }
            return section;
        }

        /// <summary>
        /// NOSE 5 gives a Closed end with both indices 5, and NOSE 5 9 SQUARE gives a Square end
        /// between points 5 and 9. An unknown fourth token still gives Closed but keeps the second
        /// index.
        /// </summary>
        private static void readEnd(BladeSection section, bool nose, string[] tokens)
        {
            int index1 = Convert.ToInt32(tokens[1], CultureInfo.InvariantCulture);
            int index2 = index1;
            var type = SectionTypeEnum.Closed;
            if (tokens.Length >= 4)
            {
                index2 = Convert.ToInt32(tokens[2], CultureInfo.InvariantCulture);
                string kind = tokens[3].ToUpperInvariant();
                type = kind == "SQUARE" ? SectionTypeEnum.Square : kind == "PARTIAL" ? SectionTypeEnum.Partial : SectionTypeEnum.Closed;
            }
            // FORCE is taken from the last token in any letter case; for example NOSE 5 FORCE and
            // NOSE 5 9 PARTIAL FORCE both set the force flag.
            bool force = tokens[tokens.Length - 1].Equals("FORCE", StringComparison.InvariantCultureIgnoreCase) && tokens.Length != 2;
            if (nose)
            {
                section.NoseEndType = type;
                section.NosePointIndex1 = index1;
                section.NosePointIndex2 = index2;
                section.NoseForceMCL = force;
            }
            else
            {
                section.TailEndType = type;
                section.TailPointIndex1 = index1;
                section.TailPointIndex2 = index2;
                section.TailForceMCL = force;
            }
        }

        /// <summary>
        /// Eight or more tokens give position, vector and both tolerances, and fewer use the
        /// six-value constructor with missing fields read as 0. For example "1 2 3" gives point (1,
        /// 2, 3) with vector (0, 0, 0), and a token that is not a number throws.
        /// </summary>
        private static BladeSectionPoint readPoint(string[] tokens)
        {
            double value(int i) => i < tokens.Length ? double.Parse(tokens[i], CultureInfo.InvariantCulture) : 0.0;
            return tokens.Length >= 8
                ? new BladeSectionPoint(value(0), value(1), value(2), value(3), value(4), value(5), value(6), value(7))
                : new BladeSectionPoint(value(0), value(1), value(2), value(3), value(4), value(5));
        }

        /// <summary>
        /// Square and Partial ends are written with both indices and their keyword; every other
        /// type, Closed and NONE alike, writes only the first index, which readEnd reads back as
        /// Closed.
        /// </summary>
        private static string endLine(string keyWord, SectionTypeEnum type, int index1, int index2, bool force)
        {
            string line;
            switch (type)
            {
                case SectionTypeEnum.Square:
                    line = string.Format(CultureInfo.InvariantCulture, "{0} {1} {2} SQUARE", keyWord, index1, index2);
                    break;
                case SectionTypeEnum.Partial:
                    line = string.Format(CultureInfo.InvariantCulture, "{0} {1} {2} PARTIAL", keyWord, index1, index2);
                    break;
                default:
                    line = string.Format(CultureInfo.InvariantCulture, "{0} {1}", keyWord, index1);
                    break;
            }
            return force ? line + " FORCE" : line;
        }

        /// <summary>
        /// ZPLUS and any unlisted value give +Z; writeToFile calls this only for sides other than
        /// ZPLUS.
        /// </summary>
        private static string convexToken(BladeConvexSideEnum side)
        {
            switch (side)
            {
                case BladeConvexSideEnum.XPLUS: return "+X";
                case BladeConvexSideEnum.XMINUS: return "-X";
                case BladeConvexSideEnum.YPLUS: return "+Y";
                case BladeConvexSideEnum.YMINUS: return "-Y";
                default: return "+Z";
            }
        }

        private static string[] tokensOf(string line) => line.Split(Separators, StringSplitOptions.RemoveEmptyEntries);
    }
}

/*
 * Reads a blade nominal text file into a list of BladeSectionData, one per SECTION block, and maps
 * each point from CAD space into part-program space with the owner command's transform. After
 * parsing, it checks the file's units against the command and that every section has nose and tail
 * indices and a unique name, throwing an exception with a resource message on failure. It then
 * resolves square nose and tail ends to the point nearest the midpoint of their two edge points.
 * Last, it fills each section's scan defaults from a chord-length lookup table, which is loaded
 * from an XML file or written there first. A separate public check, findZeroVector, reports
 * whether any loaded point has a near-zero direction vector.
 */
using BladeScanRT.Properties;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using CytaVik.CustomCommands;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;

namespace BladeScanRT.Services
{
    /// <summary>
    /// Holds no fields; every member is static and shares no state, so calls can be made in any
    /// order. Only importNominalFile and findZeroVector are public.
    /// </summary>
    public static class BladeNominalsService
    {
        /// <summary>
        /// Returns sections in file order. After the existence check, every failure surfaces as an
        /// exception: a generic Exception carrying a resource message, or one raised by Convert,
        /// Double.Parse or array indexing when a record is malformed or too short.
        /// </summary>
        public static SerializableList<BladeSectionData> importNominalFile(CytaVik.CustomCommands.BladeScanRT ownerCommand, string strFileName)
        {
            // Checked before the reader is opened, so a missing file raises FileNotFoundException
            // without opening anything; the exception carries no file name.
            if (!File.Exists(strFileName))
            {
                throw new FileNotFoundException();
            }

            // Opened outside the try, so the finally block below only runs once the reader exists.
            var streamReader = new StreamReader(strFileName);

            try
            {
                // Sections are appended in the order their SECTION lines appear.
                var bladeSectionDataList = new SerializableList<BladeSectionData>();
                // Holds the section being filled. It is added to the list only when the next
                // SECTION line starts or after all NUM_SECT sections are read, so each section is
                // added exactly once.
                BladeSectionData bladeSectionData = null;
                // Transformation to PartProgram
                var trans = ownerCommand.getCadToPartTransform();

                // Stays empty when the file has no UNITS record, and the unit check near the end
                // then passes.
                var NominalUnit = string.Empty;
                // Spaces and commas both separate tokens, and runs of them collapse, so "1.0, 2.0"
                // and "1.0 2.0" split alike.
                char[] separators = { ' ', ',' };
                string strRecord;
                // At top level only UNITS and NUM_SECT records are acted on; a line starting with
                // any other token is skipped.
                while (!streamReader.EndOfStream)
                {
                    // getNextLine skips blank lines and returns an empty string at end of file.
                    strRecord = getNextLine(streamReader);
                    var recordTokens = strRecord.Split(separators, StringSplitOptions.RemoveEmptyEntries);
                    // Happens when getNextLine returns an empty string at end of file.
                    if (recordTokens.Length == 0)
                    {
                        continue;
                    }

                    // Keywords are upper-cased, so they match in any letter case.
                    var keyWord = recordTokens[0].ToUpper();
                    if (keyWord.Equals("UNITS"))
                    {
                        // A UNITS line needs a second token, or indexing throws; only the values
                        // INCH and MM are compared later.
                        NominalUnit = recordTokens[1].ToUpper();
                    }
                    else if (keyWord.Equals("NUM_SECT"))
                    {
                        // Number of SECTION blocks that must follow. Each block is read fully
                        // inside this loop before the outer loop resumes.
                        var numSection = Convert.ToInt32(recordTokens[1]);
                        for (var i = 0; i < numSection; i++)
                        {
                            // Reset for each section. A SECTION line without a name leaves this
                            // null, which changes how the point loop ends below.
                            string sectionName = null;
                            var numNomPoints = 0;
                            // skewed angle
                            var skewedAngle = 0.0;

                            // Running out of file before all counted sections are read throws
                            // MissingSectionData.
                            if (!streamReader.EndOfStream)
                            {
                                // The line after NUM_SECT, and the line after each section's
                                // points, must begin with SECTION.
                                strRecord = getNextLine(streamReader);
                                var sectionTokens = strRecord.Split(separators, StringSplitOptions.RemoveEmptyEntries);
                                if (sectionTokens.Length == 0)
                                {
                                    // Reached when only blank lines remain, because getNextLine
                                    // then returns an empty string.
                                    throw new Exception(Resources.InvalidNominalFile);
                                }

                                keyWord = sectionTokens[0].ToUpper();
                                if (keyWord.Equals("SECTION"))
                                {
                                    // Stores the previous section now that a new one starts.
                                    if (bladeSectionData != null)
                                    {
                                        bladeSectionDataList.Add(bladeSectionData);
                                    }

                                    // SECTION line layout is: SECTION name pointCount skewAngle
                                    // convexSideOrSkew skewFlag. Trailing fields are optional and
                                    // keep the defaults set here and below.
                                    if (sectionTokens.Length > 1)
                                    {
                                        sectionName = sectionTokens[1];
                                    }

                                    if (sectionTokens.Length > 2)
                                    {
                                        numNomPoints = Convert.ToInt32(sectionTokens[2]);
                                    }

                                    if (sectionTokens.Length > 3)
                                    {
                                        // Parsed with the invariant culture, so a dot is the
                                        // decimal separator whatever the machine locale.
                                        skewedAngle = Convert.ToDouble(sectionTokens[3], CultureInfo.InvariantCulture);
                                    }

                                    var bladeType = 0;
                                    // Defaults are non-skewed (0), convex side +Z and no skew
                                    // plane. They apply when the fifth token is missing or
                                    // unrecognised.
                                    var convexSide = BladeConvexSideEnum.ZPLUS;
                                    var skewPlanePoints = SkewPlaneCoordinatesEnum.NO_USE;
                                    
                                    if (sectionTokens.Length > 4)
                                    {
                                        var convexSideString = sectionTokens[4].ToUpper().Trim();
                                        // A fifth token of +X, -X, +Y or -Y sets the convex side.
                                        // SKEWED or SKEWED_BLADE instead mark the section skewed
                                        // and leave the convex side at +Z. Any other value is
                                        // ignored.
                                        switch(convexSideString)
                                        {
                                            case "+X":
                                                convexSide = BladeConvexSideEnum.XPLUS;
                                                break;
                                            case "-X":
                                                convexSide = BladeConvexSideEnum.XMINUS;
                                                break;
                                            case "+Y":
                                                convexSide = BladeConvexSideEnum.YPLUS;
                                                break;
                                            case "-Y":
                                                convexSide = BladeConvexSideEnum.YMINUS;
                                                break;
                                            case "SKEWED":
                                                // isSkewedSection is true for this label, so
                                                // bladeType becomes 1.
                                                bladeType = (isSkewedSection(convexSideString)) ? 1 : 0;
                                                skewPlanePoints = SkewPlaneCoordinatesEnum.NO_USE;
                                                break;
                                            case "SKEWED_BLADE":
                                                bladeType = (isSkewedSection(convexSideString)) ? 1 : 0;
                                                // SKEWED_BLADE differs from SKEWED only by selecting
                                                // the XY skew plane.
                                                skewPlanePoints = SkewPlaneCoordinatesEnum.XYPLANE;
                                                break;
                                        }
                                    }

                                    if (sectionTokens.Length > 5)
                                    {
                                        // A sixth token can mark the section skewed after a convex
                                        // side was given. For example, "SECTION S1 40 15 +X
                                        // SKEWED" yields convex side +X and bladeType 1. This
                                        // token never changes the skew plane mode.
                                        var skewFlag = sectionTokens[5].ToUpper().Trim();
                                        if ((skewFlag == "SKEWED") || (skewFlag == "SKEWED_BLADE"))
                                        {
                                            bladeType = (isSkewedSection(skewFlag)) ? 1 : 0;
                                        }
                                    }
                                    // Enum values are stored as ints on the section data.
                                    bladeSectionData = new BladeSectionData(sectionName, skewedAngle)
                                    {
                                        BladeType = bladeType,
                                        ConvexSideDirection = (int)convexSide,
                                        SkewPlaneMode = (int)skewPlanePoints
                                    };

                                    // Header loop: reads NOSE, TAIL, CHANGES and OFFSETS records
                                    // until it reaches a line whose first token parses as a
                                    // number. That line is left in sectionDataTokens as the first
                                    // point.
                                    strRecord = getNextLine(streamReader);
                                    var sectionDataTokens = strRecord.Split(separators, StringSplitOptions.RemoveEmptyEntries);

                                    // Unrecognised keywords that are not numbers are ignored, and
                                    // the next line is read.
                                    while ((sectionDataTokens.Length != 0) || (strRecord.Trim() == string.Empty))
                                    {
                                        keyWord = sectionDataTokens[0].ToUpper().Trim();
                                        if (keyWord.Equals("NOSE"))
                                        {
                                            // NOSE and TAIL indices are 1-based positions in the
                                            // section's point list, as
                                            // setupNoseTailPointIndexForSquareEnd expects.
                                            bladeSectionData.NosePointIndex = Convert.ToInt32(sectionDataTokens[1].Trim());
                                            bladeSectionData.NoseEndType = (int)BladeNoseTailEndType.ROUND;

                                            // Accepted forms: "NOSE i" gives a round end; "NOSE i
                                            // FORCE" gives a round end with forced MCL; "NOSE i1
                                            // i2 SQUARE|PARTIAL [FORCE]" gives two edge indices.
                                            // In the last form NosePointIndex holds i1 until
                                            // square ends are resolved after parsing.
                                            if (sectionDataTokens.Length >= 4)
                                            {
                                                // With four or more tokens and a fourth that is
                                                // neither SQUARE nor PARTIAL, the end stays ROUND,
                                                // and only the first index is stored.
                                                if (sectionDataTokens[3].Equals("SQUARE", StringComparison.InvariantCultureIgnoreCase))
                                                {
                                                    bladeSectionData.NoseEndType = (int)BladeNoseTailEndType.SQUARE;
                                                    bladeSectionData.NosePointIndex1 = Convert.ToInt32(sectionDataTokens[1].Trim());
                                                    bladeSectionData.NosePointIndex2 = Convert.ToInt32(sectionDataTokens[2].Trim());
                                                }
                                                else if (sectionDataTokens[3].Equals("PARTIAL", StringComparison.InvariantCultureIgnoreCase))
                                                {
                                                    bladeSectionData.NoseEndType = (int)BladeNoseTailEndType.PARTIAL;
                                                    bladeSectionData.NosePointIndex1 = Convert.ToInt32(sectionDataTokens[1].Trim());
                                                    bladeSectionData.NosePointIndex2 = Convert.ToInt32(sectionDataTokens[2].Trim());
                                                }

                                                if (sectionDataTokens.Length >= 5)
                                                {
                                                    // Any fifth token other than FORCE (in any case)
                                                    // sets the flag false.
                                                    bladeSectionData.NoseForceMCL = sectionDataTokens[4].Equals("FORCE", StringComparison.InvariantCultureIgnoreCase);
                                                }
                                            }
                                            else if (sectionDataTokens.Length == 3)
                                            {
                                                // With three tokens, the third is read as the FORCE
                                                // flag, not as a second index.
                                                bladeSectionData.NoseForceMCL = sectionDataTokens[2].Equals("FORCE", StringComparison.InvariantCultureIgnoreCase);
                                            }
                                        }
                                        else if (keyWord.Equals("TAIL", StringComparison.InvariantCultureIgnoreCase))
                                        {
                                            // TAIL uses the same token layout and rules as NOSE.
                                            bladeSectionData.TailPointIndex = Convert.ToInt32(sectionDataTokens[1].Trim());
                                            bladeSectionData.TailEndType = (int)BladeNoseTailEndType.ROUND;

                                            if (sectionDataTokens.Length >= 4)
                                            {
                                                if (sectionDataTokens[3].Equals("SQUARE", StringComparison.InvariantCultureIgnoreCase))
                                                {
                                                    bladeSectionData.TailEndType = (int)BladeNoseTailEndType.SQUARE;
                                                    bladeSectionData.TailPointIndex1 = Convert.ToInt32(sectionDataTokens[1].Trim());
                                                    bladeSectionData.TailPointIndex2 = Convert.ToInt32(sectionDataTokens[2].Trim());
                                                }
                                                else if (sectionDataTokens[3].Equals("PARTIAL", StringComparison.InvariantCultureIgnoreCase))
                                                {
                                                    bladeSectionData.TailEndType = (int)BladeNoseTailEndType.PARTIAL;
                                                    bladeSectionData.TailPointIndex1 = Convert.ToInt32(sectionDataTokens[1].Trim());
                                                    bladeSectionData.TailPointIndex2 = Convert.ToInt32(sectionDataTokens[2].Trim());
                                                }

                                                if (sectionDataTokens.Length >= 5)
                                                {
                                                    bladeSectionData.TailForceMCL = sectionDataTokens[4].Equals("FORCE", StringComparison.InvariantCultureIgnoreCase);
                                                }
                                            }
                                            else if (sectionDataTokens.Length == 3)
                                            {
                                                bladeSectionData.TailForceMCL = sectionDataTokens[2].Equals("FORCE", StringComparison.InvariantCultureIgnoreCase);
                                            }


                                        }
                                        else if (keyWord.Equals("CHANGES"))
                                        {
                                            // CHANGES takes two invariant-culture numbers, LE then
                                            // TE; if one is missing, indexing throws.
                                            bladeSectionData.LEChange = Double.Parse(sectionDataTokens[1].Trim(), CultureInfo.InvariantCulture);
                                            bladeSectionData.TEChange = Double.Parse(sectionDataTokens[2].Trim(), CultureInfo.InvariantCulture);
                                        }
                                        else if (!keyWord.Equals("OFFSETS"))
                                        {
                                            // we can scan the number value for the nominal point; so we can break for the loop to scan the first number.
                                            if (isDouble(keyWord))
                                            {
                                                // Exits with the first point line already tokenised;
                                                // iteration zero of the point loop below uses it.
                                                break;
                                            }
                                        }

                                        // Reads the next non-blank header line.
                                        strRecord = getNextLine(streamReader);
                                        sectionDataTokens = strRecord.Split(separators, StringSplitOptions.RemoveEmptyEntries);
                                    }


                                    // Reads up to numNomPoints point lines. Iteration zero reuses
                                    // the tokens left by the header loop, and each later iteration
                                    // reads a fresh line.
                                    for (var numPoint = 0; numPoint < numNomPoints; numPoint++)
                                    {
                                        if (numPoint > 0)
                                        {
                                            strRecord = getNextLine(streamReader);
                                            sectionDataTokens = strRecord.Split(separators, StringSplitOptions.RemoveEmptyEntries);
                                        }
                                        
                                        // The token count selects the format: 8 means position,
                                        // direction, 2D tolerance and 3D tolerance; 6 means
                                        // position and direction; 3 means position only.
                                        if (sectionDataTokens.Length == 8)
                                        {
                                            var pos = new Point3(Convert.ToDouble(sectionDataTokens[0], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[1], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[2], CultureInfo.InvariantCulture));
                                            var ijk = new Point3(Convert.ToDouble(sectionDataTokens[3], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[4], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[5], CultureInfo.InvariantCulture));
                                            var twoDDeviationToleranceValue = Convert.ToDouble(sectionDataTokens[6], CultureInfo.InvariantCulture);
                                            var threeDDeviationToleranceValue = Convert.ToDouble(sectionDataTokens[7], CultureInfo.InvariantCulture);
                                            // Convert CAD space into the PP space
                                            trans.TransformPointBack(Transform.TransformOptions.TransformationOptionTranslationAndRotation, pos, ref pos);
                                            // Direction vectors get rotation only, because
                                            // translating a direction would alter it; positions
                                            // get both translation and rotation.
                                            trans.TransformPointBack(Transform.TransformOptions.TransformationOptionRotationOnly, ijk, ref ijk);

                                            // Tolerances are stored as read, without any
                                            // transformation.
                                            bladeSectionData.AddPoint(new TargetPoint(pos, ijk), twoDDeviationToleranceValue, threeDDeviationToleranceValue);
                                        }
                                        else if (sectionDataTokens.Length == 6)
                                        {
                                            var pos = new Point3(Convert.ToDouble(sectionDataTokens[0], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[1], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[2], CultureInfo.InvariantCulture));
                                            var ijk = new Point3(Convert.ToDouble(sectionDataTokens[3], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[4], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[5], CultureInfo.InvariantCulture));
                                            // Transformation to PartProgram
                                            trans.TransformPointBack(Transform.TransformOptions.TransformationOptionTranslationAndRotation, pos, ref pos);
                                            trans.TransformPointBack(Transform.TransformOptions.TransformationOptionRotationOnly, ijk, ref ijk);
                                            // Same as the 8-token case, but no tolerances are
                                            // passed.
                                            bladeSectionData.AddPoint(new TargetPoint(pos, ijk));
                                        }
                                        else if (sectionDataTokens.Length == 3)
                                        {
                                            var pos = new Point3(Convert.ToDouble(sectionDataTokens[0], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[1], CultureInfo.InvariantCulture), Convert.ToDouble(sectionDataTokens[2], CultureInfo.InvariantCulture));
                                            // No direction is given, so a zero vector is stored.
                                            // Rotating it keeps it zero, which lets findZeroVector
                                            // report these points.
                                            var ijk = new Point3(0.0, 0.0, 0.0);
                                            // Transformation to PartProgram
                                            trans.TransformPointBack(Transform.TransformOptions.TransformationOptionTranslationAndRotation, pos, ref pos);
                                            trans.TransformPointBack(Transform.TransformOptions.TransformationOptionRotationOnly, ijk, ref ijk);
                                            bladeSectionData.AddPoint(new TargetPoint(pos, ijk));
                                        }
                                        else
                                        {
                                            // Any other token count ends this section's point list
                                            // early.
                                            keyWord = sectionDataTokens[0].ToUpper().Trim();
                                            if (keyWord.Equals("SECTION"))
                                            {
                                                // An unnamed section that meets a SECTION line
                                                // before its count is reached stops here without
                                                // error.
                                                if (sectionName == null)
                                                {
                                                    break;
                                                }
                                                // A named section that reaches the next SECTION line
                                                // before its stated point count fails. An example is
                                                // "SECTION A 40" followed by only 38 point lines.
                                                throw new Exception(Resources.InvalidSectionPointCount + " " + sectionName.ToUpper());
                                            }

                                            // Lines with any other unexpected token count end this
                                            // section's points without error.
                                            break;
                                        }
                                    }
                                }
                                else
                                {
                                    // Each counted block must start with SECTION; the offending
                                    // line is appended to the message.
                                    throw new Exception(Resources.SectionKeywordExpected + " " + strRecord);
                                }
                            }
                            else
                            {
                                // The file ended before all NUM_SECT sections were read.
                                throw new Exception(Resources.MissingSectionData);
                            }
                        }

                        // Adds the final section, which has no following SECTION line to trigger
                        // the add. Resetting to null keeps a later NUM_SECT record from adding it
                        // a second time.
                        if (bladeSectionData != null)
                        {
                            bladeSectionDataList.Add(bladeSectionData);
                            bladeSectionData = null;
                        }
                    }
                }
                // validate the nominal unit
                if (((ownerCommand.Unit == MEASUREMENT_UNITS.MEASUREMENT_UNITS_MILLIMETER) && (NominalUnit == "INCH"))
                    || ((ownerCommand.Unit == MEASUREMENT_UNITS.MEASUREMENT_UNITS_INCH) && (NominalUnit == "MM")))
                {
                    // Fails only on a clear mismatch. A file without UNITS, or with any other unit
                    // value, is accepted whatever the command unit is.
                    throw new Exception(Resources.UnitNotMatch);
                }

                // Checks run in order: missing nose or tail index first, then duplicate names. The
                // first failing check decides the message.
                if (!verifySectionPointList(bladeSectionDataList, out var missingPointType, out var missingSectionName))
                {
                    var missingPointTypeDescription = "";
                    // 0 means nose and 1 means tail, as set by verifySectionPointList.
                    switch (missingPointType)
                    {
                        case 0:
                            missingPointTypeDescription = Resources.NosePoint;
                            break;
                        case 1:
                            missingPointTypeDescription = Resources.TailPoint;
                            break;
                    }
                    // The format fills the point kind first and the section name second.
                    throw new Exception(string.Format(Resources.PointIndexNotFoundInNomFile, missingPointTypeDescription, missingSectionName));
                }

                if (!verifyDuplicatedSectionName(bladeSectionDataList))
                {
                    throw new Exception(Resources.ErrorDuplicatedSectionName);
                }
                // Must run after verifySectionPointList has confirmed the indices. It replaces
                // NosePointIndex and TailPointIndex of square ends with the point nearest the edge
                // midpoint.
                setupNoseTailPointIndexForSquareEnd(ref bladeSectionDataList);
                // Runs last because the lookup reads each section's ChordLength after all points
                // have been added.
                setDefaultValueFromLookupTable(ownerCommand, ref bladeSectionDataList);
                return bladeSectionDataList;
            }
            finally
            {
                // Runs on success and on every exception, so the file is closed either way.
                streamReader.Close();
            }
        }

        /// <summary>
        /// In case of square ends, then it will calculate and replace its nose and tail points with  mid points.
        /// </summary>
        /// <param name="bladeSectionDataList"></param>
        private static void setupNoseTailPointIndexForSquareEnd(ref SerializableList<BladeSectionData> bladeSectionDataList)
        {
            // only do the operation for the square end case.
            foreach (var sectionData in bladeSectionDataList)
            {
                // Indices are 1-based, hence the -1. Example: NosePointIndex1 = 10 at (0,0,0) and
                // NosePointIndex2 = 12 at (2,0,0) give the midpoint (1,0,0). NosePointIndex then
                // becomes the 1-based index of the point nearest that midpoint, such as 11. An
                // index outside 1 to Count throws.
                if (sectionData.NoseEndType == (int)BladeNoseTailEndType.SQUARE)
                {
                    var midNosePoint = new TargetPoint
                    {
                        X = (sectionData.TargetPoints[sectionData.NosePointIndex1 - 1].X + sectionData.TargetPoints[sectionData.NosePointIndex2 - 1].X) / 2.0,
                        Y = (sectionData.TargetPoints[sectionData.NosePointIndex1 - 1].Y + sectionData.TargetPoints[sectionData.NosePointIndex2 - 1].Y) / 2.0,
                        Z = (sectionData.TargetPoints[sectionData.NosePointIndex1 - 1].Z + sectionData.TargetPoints[sectionData.NosePointIndex2 - 1].Z) / 2.0
                    };
                    sectionData.NosePointIndex = findNearestPoint(sectionData.TargetPoints, midNosePoint);
                }

                // Same for the tail. PARTIAL ends are not touched and keep the index read from the
                // file.
                if (sectionData.TailEndType == (int)BladeNoseTailEndType.SQUARE)
                {
                    var midTailPoint = new TargetPoint
                    {
                        X = (sectionData.TargetPoints[sectionData.TailPointIndex1 - 1].X + sectionData.TargetPoints[sectionData.TailPointIndex2 - 1].X) / 2.0,
                        Y = (sectionData.TargetPoints[sectionData.TailPointIndex1 - 1].Y + sectionData.TargetPoints[sectionData.TailPointIndex2 - 1].Y) / 2.0,
                        Z = (sectionData.TargetPoints[sectionData.TailPointIndex1 - 1].Z + sectionData.TargetPoints[sectionData.TailPointIndex2 - 1].Z) / 2.0
                    };
                    sectionData.TailPointIndex = findNearestPoint(sectionData.TargetPoints, midTailPoint);
                }
            }
        }

        /// <summary>
        /// Helper function to find the nearest point
        /// </summary>
        /// <param name="points"></param>
        /// <param name="point"></param>
        /// <returns></returns>
        private static int findNearestPoint(SerializableList<TargetPoint> points, TargetPoint point)
        {
            // The start value works as a cap: if the list is empty or every point is 99999 or more
            // away, the index stays 1.
            var minDistance = 99999.0;
            var index = 1;
            var point1 = new Point3(point.X, point.Y, point.Z);
            for (var i = 0; i < points.Count; i++)
            {
                var point2 = new Point3(points[i].X, points[i].Y, points[i].Z);
                var distance = point1.DistanceTo(point2);
                // The strict less-than keeps the earliest of equally near points.
                if (distance < minDistance)
                {
                    minDistance = distance;
                    // Returned 1-based, to match the point indices used in the file.
                    index = i + 1;
                }
            }

            return index;
        }

        /// <summary>
        /// Check if the input section type is 'Skewed'
        /// </summary>
        /// <param name="keyword"></param>
        /// <returns></returns>
        private static bool isSkewedSection(string keyword)
        {
            var isSkewedType = false;

            // Case-insensitive; only the labels SKEWED and SKEWED_BLADE give true.
            var skewedSectionType = keyword.ToUpper();
            if (skewedSectionType.Equals("SKEWED"))
            {
                isSkewedType = true;
            }
            else if (skewedSectionType.Equals("SKEWED_BLADE"))
            {
                isSkewedType = true;
            }
            return isSkewedType;
        }

        private static string getNextLine(StreamReader streamReader)
        {
            var nextLine = "";
            // A null reader yields an empty string.
            if (streamReader != null)
            {
                nextLine = streamReader.ReadLine();
                // Whitespace-only lines are skipped, so callers never see a blank line unless the
                // file has ended.
                while (nextLine != null && nextLine.Trim() == string.Empty)
                {
                    nextLine = streamReader.ReadLine();
                }
            }

            // ReadLine returns null at end of stream. It is mapped to an empty string so callers
            // can always call Split on the result.
            return nextLine ?? "";
        }

        private static bool isDouble(string value)
        {
            double num;

            // Only decides whether the header loop has reached a point line; the parsed value is
            // discarded.
            return double.TryParse(value, out num);
        }

        private static LookupTable createLookupTable(CytaVik.CustomCommands.BladeScanRT ownerCommand)
        {
            // The folder is created if missing, so the default table can be written there.
            var path = ownerCommand.CommandManager.PartProgramManager.CurrentSettings.SystemVisibleDataPath + "BLADE\\";
            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }

            var fileName = path + "BladeScan.LookupTable.xml";

            LookupTable lookupTable;

            // On first use this writes a default millimetre table with three chord-length bands: 0
            // to 50, 50 to 100 and 100 to 10000. Later calls read whatever the file holds, so
            // edits to the XML take effect on the next import.
            if (!File.Exists(fileName))
            {
                lookupTable = new LookupTable();
                lookupTable.Unit = "MM";

                var lookupTableItem = new LookupTableItem
                {
                    MinChordLength = 0,
                    MaxChordLength = 50,
                    FastZoneRadius = 4,
                    FastZoneScanSpeed = 8,
                    FastZonePointDensity = 2,
                    SlowZoneRadius = 4,
                    SlowZoneScanSpeed = 1,
                    SlowZonePointDensity = 9,
                    SlowZonePercentage = 50
                };
                lookupTable.Items.Add(lookupTableItem);

                lookupTableItem = new LookupTableItem
                {
                    MinChordLength = 50,
                    MaxChordLength = 100,
                    FastZoneRadius = 6,
                    FastZoneScanSpeed = 13,
                    FastZonePointDensity = 1,
                    SlowZoneRadius = 6,
                    SlowZoneScanSpeed = 1.5,
                    SlowZonePointDensity = 7,
                    SlowZonePercentage = 50
                };
                lookupTable.Items.Add(lookupTableItem);

                lookupTableItem = new LookupTableItem
                {
                    MinChordLength = 100,
                    MaxChordLength = 10000,
                    FastZoneRadius = 10,
                    FastZoneScanSpeed = 18,
                    FastZonePointDensity = 0.5,
                    SlowZoneRadius = 10,
                    SlowZoneScanSpeed = 2,
                    SlowZonePointDensity = 4,
                    SlowZonePercentage = 50
                };
                lookupTable.Items.Add(lookupTableItem);
                // Saved so that later imports deserialize it instead of rebuilding it.
                lookupTable.Serialize(fileName);
            }
            else
            {
                lookupTable = new LookupTable();
                // The unit and bands come from the file, and the unit decides the conversions in
                // setDefaultValueFromLookupTable.
                lookupTable.Deserialize(fileName);
            }
            return lookupTable;
        }

        private static void setDefaultValueFromLookupTable(CytaVik.CustomCommands.BladeScanRT ownerCommand, ref SerializableList<BladeSectionData> bladeSectionDataList)
        {
            // The table is reloaded from disk on every import.
            var lookupTable = createLookupTable(ownerCommand);

            if (lookupTable != null)
            {
                var lookupTableUnit = lookupTable.Unit;
                foreach (var bladeSectionData in bladeSectionDataList)
                {
                    // The chord length is converted into the table's unit before the lookup. For
                    // example, in a millimetre command with the default table, a 75 mm chord lies
                    // inside only the 50 to 100 band.
                    var chordLength = bladeSectionData.ChordLength;
                    if (lookupTableUnit.ToUpper() == "MM")
                    {
                        if (ownerCommand.Unit == MEASUREMENT_UNITS.MEASUREMENT_UNITS_INCH)
                        {
                            chordLength = BladeMath.convertInch2MM(bladeSectionData.ChordLength);
                        }
                    }
                    else if (lookupTableUnit.Equals("INCH", StringComparison.InvariantCultureIgnoreCase))
                    {
                        if (ownerCommand.Unit == MEASUREMENT_UNITS.MEASUREMENT_UNITS_MILLIMETER)
                        {
                            chordLength = BladeMath.convertMM2Inch(bladeSectionData.ChordLength);
                        }
                    }

                    // found is null when no band applies, and the section's scan values are then
                    // left unchanged.
                    var found = lookupTable.GetParamSet(chordLength);
                    if (found != null)
                    {
                        if (lookupTableUnit.ToUpper() == "MM")
                        {
                            if (ownerCommand.Unit == MEASUREMENT_UNITS.MEASUREMENT_UNITS_MILLIMETER)
                            {
                                bladeSectionData.CPFastZoneRadius = found.FastZoneRadius;
                                bladeSectionData.CPFastZoneScanSpeed = found.FastZoneScanSpeed;
                                bladeSectionData.CPFastZonePointDensity = found.FastZonePointDensity;
                                bladeSectionData.CPSlowZoneRadius = found.SlowZoneRadius;
                                bladeSectionData.CPSlowZoneScanSpeed = found.SlowZoneScanSpeed;
                                bladeSectionData.CPSlowZonePointDensity = found.SlowZonePointDensity;
                                bladeSectionData.CPSlowSpeedZonePercentage = found.SlowZonePercentage;
                            }
                            else
                            {
                                // Only the radii are converted between units. Speed, point density
                                // and slow-zone percentage are copied unchanged in every branch.
                                bladeSectionData.CPFastZoneRadius = BladeMath.convertMM2Inch(found.FastZoneRadius);
                                bladeSectionData.CPFastZoneScanSpeed = found.FastZoneScanSpeed;
                                bladeSectionData.CPFastZonePointDensity = found.FastZonePointDensity;
                                bladeSectionData.CPSlowZoneRadius = BladeMath.convertMM2Inch(found.SlowZoneRadius);
                                bladeSectionData.CPSlowZoneScanSpeed = found.SlowZoneScanSpeed;
                                bladeSectionData.CPSlowZonePointDensity = found.SlowZonePointDensity;
                                bladeSectionData.CPSlowSpeedZonePercentage = found.SlowZonePercentage;
                            }
                        }
                        else if (lookupTableUnit.Equals("INCH", StringComparison.InvariantCultureIgnoreCase))
                        {
                            if (ownerCommand.Unit == MEASUREMENT_UNITS.MEASUREMENT_UNITS_INCH)
                            {
                                bladeSectionData.CPFastZoneRadius = found.FastZoneRadius;
                                bladeSectionData.CPFastZoneScanSpeed = found.FastZoneScanSpeed;
                                bladeSectionData.CPFastZonePointDensity = found.FastZonePointDensity;
                                bladeSectionData.CPSlowZoneRadius = found.SlowZoneRadius;
                                bladeSectionData.CPSlowZoneScanSpeed = found.SlowZoneScanSpeed;
                                bladeSectionData.CPSlowZonePointDensity = found.SlowZonePointDensity;
                                bladeSectionData.CPSlowSpeedZonePercentage = found.SlowZonePercentage;
                            }
                            else
                            {
                                bladeSectionData.CPFastZoneRadius = BladeMath.convertInch2MM(found.FastZoneRadius);
                                bladeSectionData.CPFastZoneScanSpeed = found.FastZoneScanSpeed;
                                bladeSectionData.CPFastZonePointDensity = found.FastZonePointDensity;
                                bladeSectionData.CPSlowZoneRadius = BladeMath.convertInch2MM(found.SlowZoneRadius);
                                bladeSectionData.CPSlowZoneScanSpeed = found.SlowZoneScanSpeed;
                                bladeSectionData.CPSlowZonePointDensity = found.SlowZonePointDensity;
                                bladeSectionData.CPSlowSpeedZonePercentage = found.SlowZonePercentage;
                            }
                        }
                        else
                        {
                            // A table unit that is neither MM nor INCH gives zero values and a 50
                            // percent slow zone, and its chord length was looked up without
                            // conversion.
                            bladeSectionData.CPFastZoneRadius = 0;
                            bladeSectionData.CPFastZoneScanSpeed = 0;
                            bladeSectionData.CPFastZonePointDensity = 0;
                            bladeSectionData.CPSlowZoneRadius = 0;
                            bladeSectionData.CPSlowZoneScanSpeed = 0;
                            bladeSectionData.CPSlowZonePointDensity = 0;
                            bladeSectionData.CPSlowSpeedZonePercentage = 50;
                        }
                    }
                }
            }
        }

        private static bool verifyDuplicatedSectionName(SerializableList<BladeSectionData> bladeSectionDataList)
        {
            // Each item matches itself once, so a count above 1 means a duplicate. The comparison
            // is case-sensitive, and two null names count as equal. The work grows with the square
            // of the section count.
            foreach (var item1 in bladeSectionDataList)
            {
                var numRecord = 0;
                var targetSectionDataCAD = item1;
                foreach (var item2 in bladeSectionDataList)
                {
                    if (targetSectionDataCAD.SectionName == item2.SectionName)
                    {
                        numRecord++;
                    }
                }
                if (numRecord > 1)
                {
                    // Stops at the first duplicate found.
                    return false;
                }
            }

            return true;
        }

        private static bool verifySectionPointList(SerializableList<BladeSectionData> bladeSectionDataList, out int missingPointType, out string missingSectionName)
        {
            // -1 marks an index that no NOSE or TAIL record set. The scan stops at the first
            // section missing one, and nose is checked before tail.
            var verified = true;
            missingPointType = -1;
            // Callers see "None" and -1 only when every section passes.
            missingSectionName = "None";
            foreach (var bladeSectionData in bladeSectionDataList)
            {
                if (bladeSectionData.NosePointIndex == -1)
                {
                    missingSectionName = bladeSectionData.SectionName;
                    missingPointType = 0;
                    verified = false;
                    break;
                }

                if (bladeSectionData.TailPointIndex == -1)
                {
                    missingSectionName = bladeSectionData.SectionName;
                    missingPointType = 1;
                    verified = false;
                    break;
                }
            }

            return verified;
        }

        private static bool isNonZeroVector(Vector ijk)
        {
            var normalize = true;
            // The value returned by Normalize is compared with 1e-6, and below it the vector
            // counts as zero. The vector given here is a temporary built by findZeroVector.
            if (ijk.Normalize(normalize) < 0.000001)
            {
                return false;
            }
            return true;
        }

        public static bool findZeroVector(SerializableList<BladeSectionData> bladeSectionData)
        {
            // Null or empty input reports no zero vector.
            if (bladeSectionData == null || bladeSectionData.Count == 0)
            {
                return false;
            }

            var IsZeroVector = false;
            foreach (var record in bladeSectionData)
            {
                foreach (var point in record.TargetPoints)
                {
                    // Builds the direction from the point's I, J and K after the import transform
                    // has been applied.
                    var ijk = new Vector(point.I, point.J, point.K);
                    if (!isNonZeroVector(ijk))
                    {
                        IsZeroVector = true;
                        // The break leaves only the inner loop. Later sections are still scanned,
                        // but the result stays true.
                        break;
                    }
                }
            }

            return IsZeroVector;
        }

        private static IEnumerable<Point3> getPoints(BladeSection section)
        {
            // Copies each section point's X, Y and Z into a new Point3 list, in the same order.
            var points = new List<Point3>();
            for (var j = 0; j < section.Points.Count; j++)
            {
                var point = new Point3(section.Points[j].X, section.Points[j].Y, section.Points[j].Z);
                points.Add(point);
            }
            return points;
        }
    }
}

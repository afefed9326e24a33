using CalypsoConverter.Models;
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Models.Features;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using AxisType = CalypsoConverter.Models.Dimensions.AxisType;
using Vector = CalypsoConverter.Models.Vector;
using DimensionFeatureInfo = CalypsoConverter.Models.Dimensions.DimensionFeatureInfo;
using StandardType = PcdmisAutomationHelper.GeoTolCommands.StandardType;

namespace CalypsoConverter.Extensions
{
    /// <summary>
    /// Every lookup table here is a static dictionary filled once in its initializer and only read
    /// afterwards. Keys are written through ToUpper and inputs are upper-cased before lookup, which
    /// is what makes each match ignore case.
    /// </summary>
    public static class StringExtensions
    {
        static Dictionary<string, StylusType> StylusTypeMap = new Dictionary<string, StylusType>() {
            {"XXT".ToUpper(),StylusType.XXT},
            {"VAST".ToUpper(),StylusType.VAST},
            {"VASTXT".ToUpper(),StylusType.VASTXT}
        };
        /// <summary>
        /// Null, empty or unknown text gives None, and "vastxt" gives VASTXT. Input is not trimmed,
        /// so " XXT" with a leading space also gives None.
        /// </summary>
        public static StylusType ToStylusType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return StylusType.None;
            }
            if (!StylusTypeMap.ContainsKey(str.ToUpper()))
            {
                return StylusType.None;
            }
            return StylusTypeMap[str.ToUpper()];
        }

        /// <summary>
        /// The text "false" is the key for Fixed, so a boolean-style flag doubles as the head type.
        /// "true" or any other text gives None.
        /// </summary>
        static Dictionary<string, RotationHeadType> RotationHeadTypeMap = new Dictionary<string, RotationHeadType>() {
            {"RDS".ToUpper(),RotationHeadType.RDS},
            {"false".ToUpper(),RotationHeadType.Fixed}
        };
        public static RotationHeadType ToRotationHeadType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return RotationHeadType.None;
            }
            if (!RotationHeadTypeMap.ContainsKey(str.ToUpper()))
            {
                return RotationHeadType.None;
            }
            return RotationHeadTypeMap[str.ToUpper()];
        }

        /// <summary>
        /// Returns true when "UNIT" appears anywhere in the trimmed, upper-cased text. For example,
        /// "unit_flatness" gives true and "flatness" gives false. This carries the distinction that
        /// DimensionTypeMap drops by mapping both spellings to one type.
        /// </summary>
        public static bool ToPerUnit(this string featureTypeStr)
        {
            if (String.IsNullOrEmpty(featureTypeStr)) { return false; }
            if (featureTypeStr.Trim().ToUpper().Contains("UNIT")) { return true; }
            return false;
        }

        /// <summary>
        /// Builds an identifier-style name by trimming, replacing space, dot and comma with
        /// underscores, minus with M and plus with P, and then unwrapping one parenthesised word
        /// group. Trace for "Circle +1 (DRL)": spaces give "Circle_+1_(DRL)", plus gives
        /// "Circle_P1_(DRL)", and the group "(DRL)" becomes "_DRL", giving "Circle_P1__DRL". Null
        /// or empty input gives an empty string.
        /// </summary>
        public static string ToFeatureId(this string featureName)
        {
            if (String.IsNullOrEmpty(featureName))
            {
                return String.Empty;
            }
            string ret = featureName.Trim();

            // Spaces are replaced before the regex runs, so a group such as "(A B)" has already
            // become "(A_B)". Underscore counts as \w, so that group still matches.
            ret = ret.Replace(" ", "_");
            ret = ret.Replace("-", "M");
            ret = ret.Replace("+", "P");
            ret = ret.Replace(".", "_");
            ret = ret.Replace(",", "_");

            // \w+ needs at least one word character, so "()" is never matched. Only the first
            // match is taken, but the Replace on its text changes every identical group, while
            // groups with different text keep their parentheses.
            Regex r = new Regex(@"\(\w+\)");
            string m = r.Match(ret).Value; //value = '(DRL)'
            if (string.IsNullOrEmpty(m)) { return ret; }
            string temp = m.Replace("(", "").Replace(")", "");
            // The group's text is prefixed with an underscore in place of the opening bracket, and
            // the closing bracket is dropped.
            return ret.Replace(m, "_" + temp);
        }

        /// <summary>
        /// The member Starndard is used here exactly as the enum declares it.
        /// </summary>
        static Dictionary<string, AngleResultMode> AngleTypeMap = new Dictionary<string, AngleResultMode>() {
            {"standard".ToUpper(),AngleResultMode.Starndard},
            {"angle2".ToUpper(),AngleResultMode.Angle2},
            {"angle3".ToUpper(),AngleResultMode.Angle3},
            {"angle4".ToUpper(),AngleResultMode.Angle4}
        };
        /// <summary>
        /// Empty or unknown text falls back to Starndard rather than a None value, so the caller
        /// always receives a usable mode.
        /// </summary>
        public static AngleResultMode ToAngleResultMode(this string resultStr)
        {
            if (String.IsNullOrEmpty(resultStr))
            {
                return AngleResultMode.Starndard;
            }
            if (!AngleTypeMap.ContainsKey(resultStr.ToUpper()))
            {
                return AngleResultMode.Starndard;
            }
            return AngleTypeMap[resultStr.ToUpper()];
        }

        static Dictionary<string, DistanceBetweenTypes> DistanceBetweenTypeMap = new Dictionary<string, DistanceBetweenTypes>() {
            {"center".ToUpper(),DistanceBetweenTypes.Center},
            {"maximum".ToUpper(),DistanceBetweenTypes.Maximum},
            {"minimum".ToUpper(),DistanceBetweenTypes.Minimum}
        };
        /// <summary>
        /// Empty or unknown text falls back to Center, so only "maximum" or "minimum" in any case
        /// select the other two types.
        /// </summary>
        public static DistanceBetweenTypes ToDistanceBetweenType(this string betweenStr)
        {
            if (String.IsNullOrEmpty(betweenStr))
            {
                return DistanceBetweenTypes.Center;
            }
            if (!DistanceBetweenTypeMap.ContainsKey(betweenStr.ToUpper()))
            {
                return DistanceBetweenTypes.Center;
            }
            return DistanceBetweenTypeMap[betweenStr.ToUpper()];
        }

        static Dictionary<string, StandardType> StandardTypeMap = new Dictionary<string, StandardType>() {
            {"iso".ToUpper(),StandardType.ISO},
            {"asme".ToUpper(),StandardType.ASME}
        };
        /// <summary>
        /// ISO is the fallback for empty and unknown text, so ASME results only from the exact word
        /// "asme" in any letter case.
        /// </summary>
        public static StandardType ToStandardType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return StandardType.ISO;
            }
            if (!StandardTypeMap.ContainsKey(str.ToUpper()))
            {
                return StandardType.ISO;
            }
            return StandardTypeMap[str.ToUpper()];
        }

        static Dictionary<string, ToleranceZoneType> ToleranceZoneTypeMap = new Dictionary<string, ToleranceZoneType>() {
            {"rec".ToUpper(),ToleranceZoneType.Rec},
            {"normal".ToUpper(),ToleranceZoneType.Normal},
            {"Unequal".ToUpper(),ToleranceZoneType.Unequal},
            {"Unilateral".ToUpper(),ToleranceZoneType.Unilateral}
        };
        /// <summary>
        /// Null, empty or unknown text gives None, and "unequal" in any case gives Unequal.
        /// </summary>
        public static ToleranceZoneType ToToleranceZoneType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return ToleranceZoneType.None;
            }
            if (!ToleranceZoneTypeMap.ContainsKey(str.ToUpper()))
            {
                return ToleranceZoneType.None;
            }
            return ToleranceZoneTypeMap[str.ToUpper()];
        }

        static Dictionary<string, Orientation> OrientationMap = new Dictionary<string, Orientation>() {
            {"parallel_to".ToUpper(),Orientation.PAR},
            {"perpendicular_to".ToUpper(),Orientation.PERP}
        };
        /// <summary>
        /// Only the two underscore-joined phrases are recognised, and anything else gives None.
        /// </summary>
        public static Orientation ToOrientation(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return Orientation.None;
            }
            if (!OrientationMap.ContainsKey(str.ToUpper()))
            {
                return Orientation.None;
            }
            return OrientationMap[str.ToUpper()];
        }

        /// <summary>
        /// Each character of the trimmed text is looked up on its own as a single-character axis
        /// code, so the list is as long as the trimmed text. For example, "XYZ" gives [X, Y, Z] and
        /// "xd" gives [X, D]. Multi-character keys can never match here: "3d" gives [None, D], and
        /// an unknown letter adds None instead of being skipped. Null or empty input gives an empty
        /// list, not null.
        /// </summary>
        public static List<AxisType> ToAxisTypes(this string str)
        {
            List<AxisType> retList = new List<AxisType>();
            if (String.IsNullOrEmpty(str))
            {
                return retList;
            }
            string temp = str.Trim();
            for (int i = 0; i < temp.Length; i++)
            {
                string eachStr = temp.Substring(i, 1);
                retList.Add(eachStr.ToDimensionAxisType());
            }
            return retList;
        }

        static Dictionary<string, ToleranceZoneShape> ToleranceZoneShapeMap = new Dictionary<string, ToleranceZoneShape>() {
            {"diametric".ToUpper(),ToleranceZoneShape.Diametric},
            {"planar".ToUpper(),ToleranceZoneShape.Planar},
            {"spherical".ToUpper(),ToleranceZoneShape.Spherical}
        };
        /// <summary>
        /// Null, empty or unknown text gives None.
        /// </summary>
        public static ToleranceZoneShape ToToleranceZoneShape(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return ToleranceZoneShape.None;
            }
            if (!ToleranceZoneShapeMap.ContainsKey(str.ToUpper()))
            {
                return ToleranceZoneShape.None;
            }
            return ToleranceZoneShapeMap[str.ToUpper()];
        }

        /// <summary>
        /// Several words collapse to D: "d", "diameter" and "width". "3d" selects D3 and "a/2"
        /// selects HALFA, so these multi-character keys are reachable through ToDimensionAxisType
        /// but not through ToAxisTypes.
        /// </summary>
        static Dictionary<string, AxisType> DimensionAxisTypeMap = new Dictionary<string, AxisType>() {
            {"d".ToUpper(),AxisType.D},
            {"diameter".ToUpper(),AxisType.D},
            {"x".ToUpper(),AxisType.X},
            {"y".ToUpper(),AxisType.Y},
            {"z".ToUpper(),AxisType.Z},
            {"width".ToUpper(),AxisType.D},
            {"len".ToUpper().ToUpper(),AxisType.L},
            {"m".ToUpper(),AxisType.M},
            {"r".ToUpper(),AxisType.R},
            {"3d".ToUpper(),AxisType.D3},
            {"Form".ToUpper(),AxisType.Form},
            {"t".ToUpper(),AxisType.T},
            {"a".ToUpper(),AxisType.A},
            {"a/2".ToUpper(),AxisType.HALFA} };
        /// <summary>
        /// Only the text before the first space is looked up, so "x (mm)" gives X. A leading space
        /// leaves an empty first word, which gives None.
        /// </summary>
        public static AxisType ToDimensionAxisType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return AxisType.None;
            }
            if (str.Contains(" "))
            {
                str = str.Substring(0, str.IndexOf(" "));
            }
            if (!DimensionAxisTypeMap.ContainsKey(str.ToUpper()))
            {
                return AxisType.None;
            }
            return DimensionAxisTypeMap[str.ToUpper()];
        }

        /// <summary>
        /// Each "unit_" form maps to the same type as its plain form, and both axial and radial
        /// total runout map to TotalRunout. Callers that need those differences must keep the
        /// original text.
        /// </summary>
        static Dictionary<string, DimensionType> DimensionTypeMap = new Dictionary<string, DimensionType>() {
            {"location".ToUpper(),DimensionType.Location},
            {"distance_2d".ToUpper(), DimensionType.Distance2D},
            {"symmetry_distance".ToUpper(),DimensionType.DistanceSymmetry},
            {"distance_3d_polar".ToUpper(),DimensionType.Distance3D},
            {"distance_2d_polar".ToUpper(),DimensionType.Distance2D_POLAR},
            {"flatness".ToUpper(),DimensionType.Flatness},
            {"unit_flatness".ToUpper(),DimensionType.Flatness},
            {"profile_line".ToUpper(),DimensionType.ProfileLine},
            {"profile_surface".ToUpper(),DimensionType.ProfileSurface},
            {"distance_cartesian".ToUpper(),DimensionType.DistanceCartesian},
            {"roundness".ToUpper(),DimensionType.Circularity},
            {"unit_roundness".ToUpper(),DimensionType.Circularity},
            {"straightness".ToUpper(),DimensionType.Straightness},
            {"unit_straightness".ToUpper(),DimensionType.Straightness},
            {"cylindricity".ToUpper(),DimensionType.Cylindricity},
            {"perpendicularity".ToUpper(),DimensionType.Perpendicularity},
            {"parallelism".ToUpper(),DimensionType.Parallelism},
            {"angularity".ToUpper(),DimensionType.Angularity},
            {"true_position".ToUpper(),DimensionType.Position},
            {"concentricity".ToUpper(),DimensionType.Concentricity},
            {"runout_axial".ToUpper(),DimensionType.AxialRunout},
            {"total_runout_axial".ToUpper(),DimensionType.TotalRunout},
            {"runout_radial".ToUpper(),DimensionType.CircularRunout},
            {"total_runout_radial".ToUpper(),DimensionType.TotalRunout},
            {"result_element".ToUpper(),DimensionType.KeyIn},
            {"symmetrie".ToUpper(),DimensionType.Symmetry},
            {"perplength".ToUpper(),DimensionType.PerpendicularLength},
            {"projected_angle".ToUpper(),DimensionType.ProjectedAngle},
            {"angle_between".ToUpper(),DimensionType.AngleBetween},
            {"distance_caliper".ToUpper(),DimensionType.DistanceCaliper},
            {"distance_polar_caliper".ToUpper(),DimensionType.DistancePolarCaliper},
            {"Coaxiality".ToUpper(),DimensionType.Coaxiality},
        };
        /// <summary>
        /// This method has no null guard, so the argument must not be null, because Contains on
        /// null throws. Empty text gives None, and only the first space-separated word is looked
        /// up, so "flatness 2" gives Flatness.
        /// </summary>
        public static DimensionType ToDimensionType(this string str)
        {
            if (str.Contains(" "))
            {
                str = str.Substring(0, str.IndexOf(" "));
            }
            if (!DimensionTypeMap.ContainsKey(str.ToUpper()))
            {
                return DimensionType.None;
            }
            return DimensionTypeMap[str.ToUpper()];
        }

        static Dictionary<string, CoordinateSystemType> CoordinateSystemTypeMap = new Dictionary<string, CoordinateSystemType>() {
            {"pcs".ToUpper(),CoordinateSystemType.PCS},
            {"rps".ToUpper(),CoordinateSystemType.RPS},
            {"fit3d".ToUpper(),CoordinateSystemType.FIT3D},
        };
        /// <summary>
        /// Null, empty or unknown text gives None.
        /// </summary>
        public static CoordinateSystemType ToCoordinateSystemType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return CoordinateSystemType.None;
            }
            if (!CoordinateSystemTypeMap.ContainsKey(str.ToUpper()))
            {
                return CoordinateSystemType.None;
            }
            return CoordinateSystemTypeMap[str.ToUpper()];
        }

        /// <summary>
        /// The three rotate spellings all collapse to the one RotateAangle member.
        /// </summary>
        static Dictionary<string, TransformationType> TransformationTypeMap = new Dictionary<string, TransformationType>() {
            {"rotate_angle".ToUpper(),TransformationType.RotateAangle},
             {"rotation_angle".ToUpper(),TransformationType.RotateAangle},
            {"rotate_with_coord".ToUpper(),TransformationType.RotateAangle},
            {"offset".ToUpper(),TransformationType.Offset},
            {"rotate_to_distance".ToUpper(),TransformationType.RotateToDistance},
            {"rotate_to_origin_line".ToUpper(),TransformationType.RotateToOriginLine},
        };
        /// <summary>
        /// Null, empty or unknown text gives None.
        /// </summary>
        public static TransformationType ToTransformationType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return TransformationType.None;
            }
            if (!TransformationTypeMap.ContainsKey(str.ToUpper()))
            {
                return TransformationType.None;
            }
            return TransformationTypeMap[str.ToUpper()];
        }

        public static Vector ToVector(this string str, char token = ';', bool isReverse = false)
        {
            Vector vector = new Vector();
            if (String.IsNullOrEmpty(str))
            {
                return vector;
            }
            // Any exception raised while parsing or reversing is caught, and the vector is
            // returned as filled so far.
            try
            {
                string[] coords = str.Split(token);
                if (coords.Length != 3)
                {
                    return vector;
                }
                var vectorDoubleList = coords.Select(item => item.Trim().ToDouble()).ToList();
                if (vectorDoubleList.Count != 3)
                {
                    return vector;
                }
                int currentIndex = 0;
                vector.I = vectorDoubleList[currentIndex++];
                vector.J = vectorDoubleList[currentIndex++];
                vector.K = vectorDoubleList[currentIndex++];

                if (isReverse)
                {
                    vector.reverse();
                }

            }
            catch (Exception ex)
            {

            }
            return vector;
        }

        /// <summary>
        /// Needs exactly four fields, split on ',' by default, taken in order as the X, Y, Z
        /// offsets and then the tip diameter. For example, "0, 0, -50, 3" gives offsetZ -50 and
        /// tipDiameter 3. Unparseable fields become 0, and any other field count leaves the default
        /// StylusInfo.
        /// </summary>
        public static StylusInfo ToStylusInfo(this string str, char token = ',')
        {
            StylusInfo stylusInfo = new StylusInfo();
            if (String.IsNullOrEmpty(str))
            {
                return stylusInfo;
            }
            try
            {
                string[] strList = str.Split(token);
                if (strList.Length != 4)
                {
                    return stylusInfo;
                }
                var doubleList = strList.Select(item => item.Trim().ToDouble()).ToList();
                if (doubleList.Count != 4)
                {
                    return stylusInfo;
                }
                int currentIndex = 0;
                stylusInfo.offsetX = doubleList[currentIndex++];
                stylusInfo.offsetY = doubleList[currentIndex++];
                stylusInfo.offsetZ = doubleList[currentIndex++];
                stylusInfo.tipDiameter = doubleList[currentIndex++];
            }
            catch (Exception ex)
            {

            }
            return stylusInfo;
        }

        /// <summary>
        /// A bare letter counts as the plus direction, so "X" and "+X" are equivalent. Signed keys
        /// such as "-x" also match once the input is upper-cased.
        /// </summary>
        private static Dictionary<string, CalypsoAxisType> axisTypeMap = new Dictionary<string, CalypsoAxisType>() {
            {"X",CalypsoAxisType.PlusX},
            {"+X",CalypsoAxisType.PlusX},
            {"-X",CalypsoAxisType.MinusX},
            {"Y",CalypsoAxisType.PlusY},
            {"+Y",CalypsoAxisType.PlusY},
            {"-Y",CalypsoAxisType.MinusY},
            {"Z",CalypsoAxisType.PlusZ},
            {"+Z",CalypsoAxisType.PlusZ},
            {"-Z",CalypsoAxisType.MinusZ},
        };
        /// <summary>
        /// Input is not trimmed, so " +Z" with a leading space gives None.
        /// </summary>
        public static CalypsoAxisType ToAxisType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return CalypsoAxisType.None;
            }
            if (!axisTypeMap.ContainsKey(str.ToUpper()))
            {
                return CalypsoAxisType.None;
            }
            return axisTypeMap[str.ToUpper()];
        }

        /// <summary>
        /// Rewrites one getter call of the form getActual("name").diameter or
        /// getTheo("name").diameter into name.DIAM or name.TDIAM. Trace for
        /// (getActual("C1").diameter)*2: the quote span gives C1, the getter text is replaced to
        /// give (C1.DIAM)*2, and the enclosing brackets are removed to give C1.DIAM*2. Text without
        /// a ("...") pair, or whose property is not "diameter" in any case, gives an empty string.
        /// </summary>
        public static string ToDiameterFormula(this string str)
        {
            //get diameter
            if (String.IsNullOrEmpty(str))
            {
                return String.Empty;
            }
            // The length of this word does two jobs: it sizes the property text read after the
            // closing quote, and it extends the replaced span to the end of that word.
            const string strCompare = "diameter";
            int getIndex = str.IndexOf("get");
            // The feature name is taken from the first (" to the last "), so the name itself may
            // contain any characters.
            int startIndex = str.IndexOf("(\"");
            int endIndex = str.LastIndexOf("\")");
            if (startIndex < 0 || endIndex < 0)
            {
                return String.Empty;
            }
            // endIndex + 3 steps past the closing quote, the bracket and the dot, landing on the
            // first letter of the property.
            string subString = str.Substring(endIndex + 3, strCompare.Length);
            if (String.Compare(strCompare, subString, true) != 0)
            {
                return String.Empty;
            }
            // The name between the quotes is normalised the same way as every other feature ID, so
            // "Circle 1" becomes Circle_1.
            string featureID = str.Substring(startIndex + 2, endIndex - startIndex - 2).ToFeatureId();
            // The replaced span runs from "get" to the end of "diameter", which includes the
            // quoted argument and the property.
            string originalString = str.Substring(getIndex, endIndex - getIndex + 3 + strCompare.Length);
            string retString = "";
            if (str.ToUpper().Contains("getActual".ToUpper()))
            {
                retString = featureID + ".DIAM";
            }
            else if (str.ToUpper().Contains("getTheo".ToUpper()))
            {
                retString = featureID + ".TDIAM";
            }

            string tempStr = str.Replace(originalString, retString);
            // When the getter was wrapped directly in brackets, both brackets are dropped. The
            // closing one is removed first so that the opening bracket's index, which lies before
            // it, still points at the right character.
            if (getIndex > 0 && tempStr[getIndex - 1] == '(' && tempStr[getIndex + retString.Length] == ')')
            {
                tempStr = tempStr.Remove(getIndex + retString.Length, 1);
                tempStr = tempStr.Remove(getIndex - 1, 1);
            }
            return tempStr;
        }

        /// <summary>
        /// Works like ToDiameterFormula, but the property is one axis character read after the dot.
        /// Trace for getTheo("Pt 2").z: the name becomes Pt_2, the axis becomes Z, and the result
        /// is Pt_2.TZ. With getActual, the T is omitted, giving Pt_2.Z. Null, empty or quote-less
        /// text gives an empty string.
        /// </summary>
        public static string ToAxisFormula(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return "";
            }
            int getIndex = str.IndexOf("get");
            int startIndex = str.IndexOf("(\"");
            int endIndex = str.LastIndexOf("\")");
            if (startIndex < 0 || endIndex < 0)
            {
                return "";
            }
            string featureID = str.Substring(startIndex + 2, endIndex - startIndex - 2).ToFeatureId();
            // Exactly one character after "). is used as the axis, so a property longer than one
            // letter would leave its remaining characters in the output.
            string axisStr = str.Substring(endIndex + 3, 1);
            // The span endIndex - getIndex + 4 covers the closing quote, the bracket, the dot and
            // the single axis character.
            string originalString = str.Substring(getIndex, endIndex - getIndex + 4);
            string retString = "";
            if (str.ToUpper().Contains("getActual".ToUpper()))
            {
                retString = featureID + "." + axisStr.ToUpper();
            }
            else if (str.ToUpper().Contains("getTheo".ToUpper()))
            {
                retString = featureID + ".T" + axisStr.ToUpper();
            }
            string tempStr = str.Replace(originalString, retString);
            // The same bracket-stripping rule as the diameter rewrite applies, again removing the
            // closing bracket before the opening one.
            if (getIndex > 0 && tempStr[getIndex - 1] == '(' && tempStr[getIndex + retString.Length] == ')')
            {
                tempStr = tempStr.Remove(getIndex + retString.Length, 1);
                tempStr = tempStr.Remove(getIndex - 1, 1);
            }

            return tempStr;
        }


        /// <summary>
        /// Produces three component references only when the text after the last dot equals
        /// "planeNumber" in any case. For example, getActual("Plane 1").planeNumber gives
        /// Plane_1.I, Plane_1.J and Plane_1.K, and getTheo gives the TI, TJ and TK forms. Any other
        /// property, a missing quote pair, or neither getter name gives an empty list.
        /// </summary>
        public static List<string> ToVectorFormula(this string str)
        {
            List<string> vectorFormula = new List<string>();
            if (String.IsNullOrEmpty(str))
            {
                return vectorFormula;
            }
            string lastStr = str.Substring(str.LastIndexOf('.') + 1);
            if (lastStr.ToUpper() != "planeNumber".ToUpper())
            {
                return vectorFormula;
            }
            int startIndex = str.IndexOf("(\"");
            int endIndex = str.LastIndexOf("\")");
            if (startIndex < 0 || endIndex < 0)
            {
                return vectorFormula;
            }
            string featureID = str.Substring(startIndex + 2, endIndex - startIndex - 2).ToFeatureId();

            if (str.ToUpper().Contains("getActual".ToUpper()))
            {
                vectorFormula.Add(featureID + ".I");
                vectorFormula.Add(featureID + ".J");
                vectorFormula.Add(featureID + ".K");
            }
            else if (str.ToUpper().Contains("getTheo".ToUpper()))
            {
                vectorFormula.Add(featureID + ".TI");
                vectorFormula.Add(featureID + ".TJ");
                vectorFormula.Add(featureID + ".TK");
            }

            return vectorFormula;
        }

        /// <summary>
        /// Null gives null. Only the exact lower-case "inside" gives In, and every other text,
        /// including empty or "Inside", gives Out.
        /// </summary>
        public static InOut? ToNullableInOut(this string str)
        {
            if (str == null)
            {
                return null;
            }
            return str == "inside" ? InOut.In : InOut.Out;
        }

        /// <summary>
        /// Many source names collapse onto a few types. Point is reached from six different keys,
        /// and "curve" and "FreeformSurface" both give FreeFormScan, so the resulting type alone
        /// cannot tell those sources apart.
        /// </summary>
        static Dictionary<string, FeatureType> featureTypeMap = new Dictionary<string, FeatureType>() {
            {"Plane".ToUpper(),FeatureType.Plane},
            {"Raum-Punkt".ToUpper(),FeatureType.Point},
            {"Line".ToUpper(),FeatureType.Line},
            {"Line3d".ToUpper(),FeatureType.Line3d},
            {"Cylinder".ToUpper(),FeatureType.Cylinder},
            {"Circle".ToUpper(),FeatureType.Circle},
            {"FreeformSurface".ToUpper(),FeatureType.FreeFormScan},
            {"curve".ToUpper(),FeatureType.FreeFormScan},
            {"Point".ToUpper(),FeatureType.Point},
            {"2points_symmetry".ToUpper(),FeatureType.Point},
            {"2planes_symmetry".ToUpper(),FeatureType.Plane},
            {"Intersect".ToUpper(),FeatureType.Point},
            {"Slot".ToUpper(),FeatureType.RoundSlot},
            {"Rectangle".ToUpper(),FeatureType.RectangleSlot},
            {"Spacepoint".ToUpper(),FeatureType.Point},
            {"Sphere".ToUpper(),FeatureType.Sphere},
            {"Cone".ToUpper(),FeatureType.Cone},
            {"Ellipse".ToUpper(),FeatureType.Ellipse},
            {"coneaddition".ToUpper(),FeatureType.Circle},
        };
        /// <summary>
        /// This method has no null guard, so null input throws. Only the first space-separated word
        /// is looked up, and because the text is not trimmed first, a leading space leaves an empty
        /// word and gives None.
        /// </summary>
        public static FeatureType ToFeatureType(this string featureTypeStr)
        {
            if (featureTypeStr.Contains(" "))
            {
                featureTypeStr = featureTypeStr.Substring(0, featureTypeStr.IndexOf(" "));
            }
            featureTypeStr = featureTypeStr.ToUpper();
            if (!featureTypeMap.ContainsKey(featureTypeStr))
            {
                return FeatureType.None;
            }
            return featureTypeMap[featureTypeStr];
        }

        /// <summary>
        /// Any text containing "3D" in any case gives ThreeD. For example, "distance_3d_polar"
        /// gives ThreeD, while null, empty and all other text give TwoD.
        /// </summary>
        public static TwoDThreeDEnum ToTwoDThreeDType(this string featureTypeStr)
        {
            if (String.IsNullOrEmpty(featureTypeStr)) { return TwoDThreeDEnum.TwoD; }
            if (featureTypeStr.Trim().ToUpper().Contains("3D")) { return TwoDThreeDEnum.ThreeD; }
            return TwoDThreeDEnum.TwoD;
        }

        /// <summary>
        /// "point_set" and "curve_segment" both map to PointSet.
        /// </summary>
        static Dictionary<string, PathType> pathTypeMap = new Dictionary<string, PathType>() {
            {"circle_on_plane".ToUpper(),CalypsoConverter.Models.PathType.CircleOnPlane},
            {"point_set".ToUpper(),CalypsoConverter.Models.PathType.PointSet},
            {"curve_segment".ToUpper(),CalypsoConverter.Models.PathType.PointSet},
            {"recallpoints".ToUpper(),CalypsoConverter.Models.PathType.RecallPoints},
            {"singlepoints".ToUpper(),CalypsoConverter.Models.PathType.SinglePoints},
            {"clearance_data".ToUpper(),CalypsoConverter.Models.PathType.ClearanceData},
            {"circlesection".ToUpper(),CalypsoConverter.Models.PathType.CircleSection}
        };
        /// <summary>
        /// Unlike most converters here, this one trims before lookup, but it has no null guard, so
        /// null input throws.
        /// </summary>
        public static CalypsoConverter.Models.PathType ToPathType(this string pathTypeStr)
        {
            pathTypeStr = pathTypeStr.Trim().ToUpper();
            if (!pathTypeMap.ContainsKey(pathTypeStr))
            {
                return CalypsoConverter.Models.PathType.None;
            }
            return pathTypeMap[pathTypeStr];
        }

        /// <summary>
        /// Expects space-separated name=value tokens and needs at least six of them. The first
        /// three values are the centre X, Y and Z, the next three are the vector I, J and K, and an
        /// optional seventh value is a distance by which the centre is moved along the vector.
        /// Trace for "x=0 y=0 z=10 i=0 j=0 k=1 r=2": the centre becomes (0, 0, 12) and the vector
        /// ends up as (0, 0, -1). Fewer than six tokens returns an empty Hit.
        /// </summary>
        public static Hit ToHit(this string hitStr)
        {
            Hit ret = new Hit();
            string[] strList = hitStr.Split(' ');
            if (strList.Length < 6)
            {
                return ret;
            }
            for (int i = 0; i < strList.Length; i++)
            {
                // TrimEnd removes every trailing 'd', so a value written as "1.5d" parses as 1.5.
                strList[i] = strList[i].TrimEnd('d');
            }
            // A token without exactly one '=' contributes 0 instead of being skipped, so it still
            // takes up a position in the ordered list.
            Func<string, double> GetAssignmentRightDouble = new Func<string, double>((assignmentStr) =>
            {
                string[] values = assignmentStr.Split('=');
                if (values.Length != 2)
                {
                    return 0.0;
                }
                return values[1].ToDouble();
            });

            var doubleList = strList.Select(item =>
                GetAssignmentRightDouble.Invoke(item.Trim())
            ).ToList();
            if (doubleList.Count < 6)
            {
                return ret;
            }
            int currentIndex = 0;
            ret.Center.X = doubleList[currentIndex++];
            ret.Center.Y = doubleList[currentIndex++];
            ret.Center.Z = doubleList[currentIndex++];
            ret.Vector.I = doubleList[currentIndex++];
            ret.Vector.J = doubleList[currentIndex++];
            ret.Vector.K = doubleList[currentIndex++];

            // Only the seventh value is used, and any values after it are ignored.
            if (doubleList.Count > 6)
            {
                double measolateDistance = doubleList[currentIndex];
                ret.Center.X = ret.Center.X + ret.Vector.I * measolateDistance;
                ret.Center.Y = ret.Center.Y + ret.Vector.J * measolateDistance;
                ret.Center.Z = ret.Center.Z + ret.Vector.K * measolateDistance;
            }

            // The vector is negated only after the centre offset, so the offset follows the
            // original direction and only the returned direction is flipped.
            ret.Vector.I = -1 * ret.Vector.I;
            ret.Vector.J = -1 * ret.Vector.J;
            ret.Vector.K = -1 * ret.Vector.K;
            return ret;
        }

        /// <summary>
        /// Uses the current culture's number format. Null or unparseable text gives 0.0, which
        /// cannot be told apart from a real zero, so ToNullableDouble is the choice when that
        /// difference matters.
        /// </summary>
        public static double ToDouble(this string str)
        {
            double retValue;
            if (!Double.TryParse(str, out retValue))
            {
                return 0.0;
            }
            return retValue;
        }

        public static double? ToNullableDouble(this string str)
        {
            double retValue;
            if (Double.TryParse(str, out retValue))
            {
                return retValue;
            }
            return null;
        }

        /// <summary>
        /// Reads comma-separated fields in order: a boundary symbol with its quotes trimmed, the
        /// nominal size, the upper tolerance and the lower tolerance. Projected-zone data is read
        /// only when there are at least six fields: the fifth field is the flag "P" in any case,
        /// and the sixth is the zone value. For example, "M", 10, 0.1, -0.1, P, 5 sets
        /// IsProjectedZoneUsed with ProjectedZone 5. A five-field string ignores its fifth field,
        /// unparseable numbers become 0, and fewer than four fields gives null.
        /// </summary>
        public static DimensionFeatureInfo ToDimensionFeatureInfo(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return null;
            }
            var strTempList = str.Split(',').Select(item => item.Trim()).ToList();
            if (strTempList.Count < 4)
            {
                return null;
            }
            DimensionFeatureInfo dimensionFeatureInfo = new DimensionFeatureInfo();
            dimensionFeatureInfo.BoundarySymbol = strTempList[0].Trim('"');
            dimensionFeatureInfo.NominalSize = Double.TryParse(strTempList[1], out double nominalSize) ? nominalSize : 0;
            dimensionFeatureInfo.UpperTolerance = Double.TryParse(strTempList[2], out double upperTolerance) ? upperTolerance : 0;
            dimensionFeatureInfo.LowerTolerance = Double.TryParse(strTempList[3], out double lowerTolerance) ? lowerTolerance : 0;
            if (strTempList.Count >= 6)
            {
                dimensionFeatureInfo.IsProjectedZoneUsed = String.Compare(strTempList[4], "P", true) == 0;
                dimensionFeatureInfo.ProjectedZone = Double.TryParse(strTempList[5], out double projectedZone) ? projectedZone : 0;
            }
            return dimensionFeatureInfo;
        }

        /*
        need calculate lower ,upper from the base value.
        * */
        public static DimensionFeatureInfo ToSpecificationDimensionFeatureInfo(this string str)
        {
            // Null or empty text, or fewer than four comma-separated fields, gives null. This
            // variant never reads projected-zone fields.
            if (String.IsNullOrEmpty(str))
            {
                return null;
            }
            var strTempList = str.Split(',').Select(item => item.Trim()).ToList();
            if (strTempList.Count < 4)
            {
                return null;
            }
            DimensionFeatureInfo dimensionFeatureInfo = new DimensionFeatureInfo();
            dimensionFeatureInfo.BoundarySymbol = strTempList[0].Trim('"');
            dimensionFeatureInfo.NominalSize = Double.TryParse(strTempList[1], out double nominalSize) ? nominalSize : 0;
            double upper = Double.TryParse(strTempList[2], out double upperValue) ? upperValue : 0;
            double lower = Double.TryParse(strTempList[3], out double lowerValue) ? lowerValue : 0;
            // The third and fourth fields are absolute limits turned into offsets from the nominal
            // size. For example, 10, 10.2 and 9.9 give an UpperTolerance of 0.2 and a
            // LowerTolerance of -0.1, and a failed parse counts as a limit of 0.
            dimensionFeatureInfo.UpperTolerance = upper - dimensionFeatureInfo.NominalSize;
            dimensionFeatureInfo.LowerTolerance = lower - dimensionFeatureInfo.NominalSize;
            return dimensionFeatureInfo;
        }

        /// <summary>
        /// Integer parsing rejects decimal text, so "3.5", like null or other unparseable text,
        /// gives 0.
        /// </summary>
        public static int ToInt(this string str)
        {
            int intValue;
            if (!Int32.TryParse(str, out intValue))
            {
                return 0;
            }
            return intValue;
        }

        /// <summary>
        /// Only the word "clockwise" in any case, untrimmed, gives CW. Null, empty and every other
        /// text give CCW.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.ProbeDirectionEnum ToDirection(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return RalraNor.PcdmisAutomationHelper.ClassLibrary.ProbeDirectionEnum.CCW;
            }
            if (str.ToUpper() == "clockwise".ToUpper())
            {
                return RalraNor.PcdmisAutomationHelper.ClassLibrary.ProbeDirectionEnum.CW;
            }
            return RalraNor.PcdmisAutomationHelper.ClassLibrary.ProbeDirectionEnum.CCW;
        }

        static Dictionary<string, EvaluationMethod> EvaluationMethodMap = new Dictionary<string, EvaluationMethod>() {
            {"Minimummaterial".ToUpper(),EvaluationMethod.MinimumMaterial},
            {"Maximummaterial".ToUpper(),EvaluationMethod.MaximumMaterial},
        };
        /// <summary>
        /// Null, empty or unknown text gives None.
        /// </summary>
        public static EvaluationMethod ToEvaluationMethod(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return EvaluationMethod.None;
            }
            if (!EvaluationMethodMap.ContainsKey(str.ToUpper()))
            {
                return EvaluationMethod.None;
            }
            return EvaluationMethodMap[str.ToUpper()];
        }

        static Dictionary<string, PatternType> PatternTypeTypeMap = new Dictionary<string, PatternType>() {
            {"Rotation".ToUpper(),PatternType.Rotation},
            {"1dlinear".ToUpper(),PatternType.Linear1D},
            {"2dlinear".ToUpper(),PatternType.Linear2D},
        };
        /// <summary>
        /// Null, empty or unknown text gives None. The linear pattern keys begin with a digit, as
        /// in "1dlinear".
        /// </summary>
        public static PatternType ToPatternType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return PatternType.None;
            }
            if (!PatternTypeTypeMap.ContainsKey(str.ToUpper()))
            {
                return PatternType.None;
            }
            return PatternTypeTypeMap[str.ToUpper()];
        }

        static Dictionary<string, ProbingStrategyType> probingStrategyTypeMap = new Dictionary<string, ProbingStrategyType>() {
            {"ttp".ToUpper(),ProbingStrategyType.ttp},
            {"Scanning".ToUpper(),ProbingStrategyType.scanning}
        };
        /// <summary>
        /// Although the return type is nullable, every path returns a value: empty and unknown text
        /// both give ttp, so only "Scanning" in any case selects scanning.
        /// </summary>
        public static ProbingStrategyType? ToProbingStrategyType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return ProbingStrategyType.ttp;
            }

            return probingStrategyTypeMap.ContainsKey(str.ToUpper()) ? probingStrategyTypeMap[str.ToUpper()] : ProbingStrategyType.ttp;
        }

        /// <summary>
        /// Both "concentric_circles" and "circlesection" give ConcentricCircles. The same
        /// "singlepoints" and "recallpoints" keys also appear in pathTypeMap, mapping to path types
        /// there.
        /// </summary>
        static Dictionary<string, StrategyType> strategyTypeMap = new Dictionary<string, StrategyType>() {
            {"Einzelpunkte".ToUpper(),CalypsoConverter.Models.StrategyType.Einzelpunkte},
            {"Raum-Punkt".ToUpper(),CalypsoConverter.Models.StrategyType.Raum_Punkt},
            {"symmetry".ToUpper(),CalypsoConverter.Models.StrategyType.Mid},
            {"recall".ToUpper(),CalypsoConverter.Models.StrategyType.Recall},
            {"intersect".ToUpper(),CalypsoConverter.Models.StrategyType.Intersect},
            {"concentric_circles".ToUpper(),CalypsoConverter.Models.StrategyType.ConcentricCircles},
            {"helix".ToUpper(),CalypsoConverter.Models.StrategyType.Helix},
            {"singlepoints".ToUpper(),CalypsoConverter.Models.StrategyType.SinglePoints},
            {"polyline".ToUpper(),CalypsoConverter.Models.StrategyType.PolyLine},
            {"circle_on_plane".ToUpper(),CalypsoConverter.Models.StrategyType.PlaneCircle},            
            {"recallpoints".ToUpper(),CalypsoConverter.Models.StrategyType.RecallPoints},
            {"theoretical".ToUpper(),CalypsoConverter.Models.StrategyType.Generic},
            {"Average".ToUpper(),CalypsoConverter.Models.StrategyType.Average},
            {"minimum-element".ToUpper(),CalypsoConverter.Models.StrategyType.Minimum},
            {"maximum-element".ToUpper(),CalypsoConverter.Models.StrategyType.Maximum},
            {"perpendicular".ToUpper(),CalypsoConverter.Models.StrategyType.PRTO},
            {"circlesection".ToUpper(),CalypsoConverter.Models.StrategyType.ConcentricCircles},
            {"cast".ToUpper(),CalypsoConverter.Models.StrategyType.CAST},
            {"projection".ToUpper(),CalypsoConverter.Models.StrategyType.PROJ},
            {"coneaddition".ToUpper(),CalypsoConverter.Models.StrategyType.ConeCircle},
            { "multiple_strategy".ToUpper(),CalypsoConverter.Models.StrategyType.MultipleStrategy}
        };
        /// <summary>
        /// Trims and upper-cases once, then uses the normalised text for both the check and the
        /// lookup. Null or empty text gives None.
        /// </summary>
        public static CalypsoConverter.Models.StrategyType ToStrategyType(this string str)
        {
            if (String.IsNullOrEmpty(str))
            {
                return CalypsoConverter.Models.StrategyType.None;
            }
            str = str.Trim().ToUpper();
            if (!strategyTypeMap.ContainsKey(str))
            {
                return CalypsoConverter.Models.StrategyType.None;
            }
            return strategyTypeMap[str];
        }

        public static int? ToNullableInt(this string str)
        {
            if (str == null)
            {
                return null;
            }
            return (int)ToDouble(str.Replace("Schrittweite:", ""));
        }

        public static double? ToMeasuringHeight(this string measuringHeight)
        {
            if (measuringHeight == null)
            {
                return null;
            }

            if (double.TryParse(measuringHeight, out _))
            {
                return null;
            }

            return null;
        }

        /// <summary>
        /// For ';'-separated text, returns the smallest absolute value among the parts that parse.
        /// For example, "-50.00; -20; abc" gives 20, and if no part parses the result is null. Text
        /// without ';' is parsed whole with its sign kept, so "-50" gives -50, not 50.
        /// </summary>
        public static double? ToStartHeight(this string measuringHeight)
        {
            if (String.IsNullOrEmpty(measuringHeight))
            {
                return null;
            }
            //  -50.00 LevelHeights/ TISCH[CAX_Table];  根据Level Height的值过滤startHeight/endHeight.
            if (measuringHeight.Contains(";"))
            {
                try
                {
                    List<string> strList = measuringHeight.Split(';').Select(item => item.Trim()).ToList();
                    if (strList.Count >= 1)
                    {
                        // The flag makes the first parsed value seed the minimum. Without it, the
                        // initial 0.0 would win every comparison, since absolute values are never
                        // below zero.
                        bool needAssignedToMin = true;
                        double min = 0.0;
                        foreach (var str in strList)
                        {
                            if (!double.TryParse(str, out double dValue)) { continue; }
                            if (needAssignedToMin)
                            {
                                needAssignedToMin = false;
                                min = Math.Abs(dValue);
                            }
                            else if (min - Math.Abs(dValue) > 0.000001)
                            {
                                min = Math.Abs(dValue);
                            }
                        }
                        if (!needAssignedToMin)
                        {
                            return min;
                        }
                    }
                }
                catch (Exception ex)
                {
                    return null;
                }
                return null;
            }
            return measuringHeight.ToNullableDouble();
        }

        /// <summary>
        /// Mirrors ToStartHeight but keeps the largest absolute value, so "-50.00; -20" gives an
        /// end height of 50 where the start height is 20. Text without ';' is parsed whole with its
        /// sign kept, and text in which no part parses gives null.
        /// </summary>
        public static double? ToEndHeight(this string measuringHeight)
        {
            if (String.IsNullOrEmpty(measuringHeight))
            {
                return null;
            }
            //  -50.00 LevelHeights/ TISCH[CAX_Table];  根据Level Height的值过滤startHeight/endHeight.
            if (measuringHeight.Contains(";"))
            {
                try
                {
                    List<string> strList = measuringHeight.Split(';').Select(item => item.Trim()).ToList();
                    if (strList.Count > 1)
                    {
                        // As in ToStartHeight, the first parsed value seeds the maximum instead of
                        // the initial 0.0.
                        bool needAssignedToMax = true;
                        double max = 0.0;
                        foreach (var str in strList)
                        {
                            if (!double.TryParse(str, out double dValue)) { continue; }
                            if (needAssignedToMax)
                            {
                                needAssignedToMax = false;
                                max = Math.Abs(dValue);
                            }
                            else if (Math.Abs(dValue) - max > 0.000001)
                            {
                                max = Math.Abs(dValue);
                            }
                        }
                        if (!needAssignedToMax)
                        {
                            return max;
                        }
                    }
                }
                catch (Exception ex)
                {
                    return null;
                }
                return null;
            }
            return measuringHeight.ToNullableDouble();
        }

        /// <summary>
        /// Returns every parseable ';'-separated value with its sign kept, in source order. For
        /// example, "-50; abc; -20" gives [-50, -20]. Null, empty, or text without any ';' gives
        /// null, even for a single number, while ';'-separated text in which nothing parses gives
        /// an empty list.
        /// </summary>
        public static List<double> ToLevelHeight(this string measuringHeight)
        {
            List<double> ret = new List<double>();
            if (String.IsNullOrEmpty(measuringHeight))
            {
                return null;
            }
            //  -50.00 LevelHeights/ TISCH[CAX_Table];  根据Level Height的值过滤startHeight/endHeight.
            if (measuringHeight.Contains(";"))
            {
                try
                {
                    List<string> strList = measuringHeight.Split(';').Select(item => item.Trim()).ToList();
                    foreach (var str in strList)
                    {
                        if (double.TryParse(str, out double dValue))
                        {
                            ret.Add(dValue);
                        }
                    }
                    return ret;
                }
                catch (Exception ex)
                {
                    return null;
                }
            }
            return null;
        }

        /// <summary>
        /// Cuts the text at the first '(' and normalises the part before it with ToFeatureId,
        /// falling back to '{' and then '['. For example, "Circle 1(2)" gives Circle_1. A bracket
        /// at position 0 does not count, and text with no usable bracket is returned as given,
        /// without normalisation. The input must not be null.
        /// </summary>
        public static string getTextBeforeBracket(this string str)
        {
            int index = str.IndexOf("(");
            if (index > 0)
            {
                return str.Substring(0, index).ToFeatureId();
            }
            index = str.IndexOf("{");
            if (index > 0)
            {
                return str.Substring(0, index).ToFeatureId();
            }
            index = str.IndexOf("[");
            if (index > 0)
            {
                return str.Substring(0, index).ToFeatureId();
            }
            return str;
        }

        /// <summary>
        /// Returns the part before the first dot, unchanged, so C1.DIAM from the formula rewriters
        /// gives C1. A dot at position 0, or no dot at all, gives an empty string, and the formula
        /// must not be null.
        /// </summary>
        public static string getFeatureIdFromFormula(this string formula)
        {
            int dotIndex = formula.IndexOf(".");
            if (dotIndex > 0)
            {
                return formula.Substring(0, dotIndex);
            }
            return String.Empty;
        }
    }
}

/*
 * Reads dimension records from a statistics XML file into a list of Characteristic rows and gives
 * each row a composite id. The constructor runs three steps in a fixed order: read the file,
 * optionally rewrite X/Y/Z tolerances from a matching position result, then optionally reorder the
 * rows. Ids are built by createPcdId, which hands feature-control-frame records to createFcfPcdId.
 * Type codes come from getCmdType. UpdateCustomField can be called later to stamp the selected
 * custom field values onto every row. All of these steps work on the one Characteristics list held
 * by the instance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using ExcelFormReport.Models.PcdmisDataStructure;
using DimensionTypeEnum = BriveLix.PcdmisDataStructure.DimensionTypeEnum;

namespace ExcelFormReport.Models
{
    /// <summary>
    /// Holds the characteristics read from one file; the list is filled only by the constructor and
    /// may be edited in place by later calls.
    /// </summary>
    public class CharacteristicDataCollector
    {
        /// <summary>
        /// Copied into each Characteristic while the file is read, so setting it after construction
        /// does not change rows already built.
        /// </summary>
        public bool UseControlFrameForRequirementOfFcfSizeType { get; set; }
        /// <summary>
        /// Builds a new list on every get, in the current order of Characteristics; ids can repeat
        /// when two records map to the same suffix.
        /// </summary>
        public List<string> CharacteristicPcdIds { get => (from ch in Characteristics select ch.PcdId).ToList(); }
        public List<Characteristic> Characteristics { get; } = new();

        /// <summary>
        /// sortedPcdIds is used only when customOrder is true, and useTruePositionTolForAxes
        /// controls whether the tolerance rewrite runs.
        /// </summary>
        public CharacteristicDataCollector(string fileName, IReadOnlyCollection<string> sortedPcdIds, bool useControlFrameForRequirementOfFcfSizeType, bool useTruePositionTolForAxes, bool customOrder)
        {
            UseControlFrameForRequirementOfFcfSizeType = useControlFrameForRequirementOfFcfSizeType;
            // Reading must come first because both later steps work only on the rows it creates.
            readFromStatisticXmlFile(fileName);
            // Runs before sorting; it matches rows by DimensionId and Feat1, not by position, so
            // list order does not affect its result.
            if (useTruePositionTolForAxes)
            {
                updateCharacteristicsTolerances();
            }

            if (customOrder)
            {
                sortCharacteristics(sortedPcdIds);
            }
        }

        /// <summary>
        /// Moves the rows named in sortedPcdIds to the front in that order and leaves the rest
        /// behind them, marked as not selected.
        /// </summary>
        private void sortCharacteristics(IReadOnlyCollection<string> sortedPcdIds)
        {
            // A null or empty list keeps file order and leaves every IsSelected flag as it was
            // read, which is true for all rows.
            if (sortedPcdIds == null || sortedPcdIds.Count == 0)
            {
                return;
            }
            // Holds the rows found so far; each one is removed from Characteristics as it is
            // found, so the leftovers stay in file order.
            var sortedCharacteristics = new List<Characteristic>();
            foreach (var pcdId in sortedPcdIds)
            {
                // Takes the first remaining row with this id. Because matched rows are removed, an
                // id that appears twice in sortedPcdIds picks up a second row with the same id if
                // there is one. Unknown ids are skipped.
                var foundCharacteristic = Characteristics.FirstOrDefault(ch => ch.PcdId == pcdId);
                if (foundCharacteristic == null)
                {
                    continue;
                }
                sortedCharacteristics.Add(foundCharacteristic);
                Characteristics.Remove(foundCharacteristic);
            }

            // Only rows not named in the sort list reach this loop, so rows that were named keep
            // IsSelected as true.
            foreach (var characteristic in Characteristics)
            {
                characteristic.IsSelected = false;
            }
            // Example: rows A,B,C,D with sortedPcdIds C,A gives C,A,B,D, with B and D unselected.
            Characteristics.InsertRange(0, sortedCharacteristics);
        }

        /// <summary>
        /// Rebuilds Characteristics from the file, and leaves it empty if deserialization returns
        /// null.
        /// </summary>
        private void readFromStatisticXmlFile(string fileName)
        {
            Characteristics.Clear();

            // The deserializer result is checked for null below; what it does with a missing or
            // malformed file is decided inside it.
            var structure = ExecutionTransaction.XmlDeserializeQdasData(fileName);
            if (structure == null)
            {
                return;
            }

            // Angle-format flag and display precision. Records met before any globals element use
            // these defaults: no degree/minute/second format and four decimals.
            int degreeMinSecond = 0;
            int precision = 4;
            CommandElements commentElements = structure.CommandDataList;
            // Only the first globals element sets the angle format. Precision is overwritten by
            // every globals element and applies to the dimension records that follow it.
            bool first = true;
            // Elements are handled in document order, and that order is what makes a globals
            // element affect only the records after it.
            foreach (var element in commentElements)
            {
                if (element is DimensionCommandElement)
                {
                    var dimCmd = element as DimensionCommandElement;
                    // Specification limits add the tolerances as stored, so nominal 10 with
                    // PlusTol 0.05 and MinusTol -0.05 gives limits 10.05 and 9.95. The
                    // null-forgiving operator is used because the type test above ensures the cast
                    // succeeds.
                    var characteristicData = new Characteristic()
                    {
                        IsSelected = true,
                        Type = getCmdType(dimCmd),
                        PcdId = createPcdId(dimCmd),
                        DimensionId = dimCmd!.DimensionID,
                        DimensionUnit = dimCmd.Units,
                        DimensionType = dimCmd.DimensionType,
                        NominalValue = dimCmd.Nominal,
                        MeasuredValue = dimCmd.Measured,
                        UpperTolerance = dimCmd.PlusTol,
                        LowerTolerance = dimCmd.MinusTol,
                        UpperSpecificationLimit = dimCmd.Nominal + dimCmd.PlusTol,
                        LowerSpecificationLimit = dimCmd.Nominal + dimCmd.MinusTol,
                        Axis = dimCmd.Axis,
                        Feat1 = dimCmd.FeatureID,
                        Feat2 = dimCmd.FeatureID2,
                        Feat3 = dimCmd.FeatureID3,
                        Deviation = dimCmd.Deviation,
                        Min = dimCmd.Min,
                        Max = dimCmd.Max,
                        Bonus = dimCmd.Bonus,
                        OutOfTolerance = dimCmd.OutOfTolerance,
                        ControlFrameString = dimCmd.ControlFrameString,
                        UseControlFrameForRequirementOfFcfAndSizeType = UseControlFrameForRequirementOfFcfSizeType,
                        DisplayPrecision = precision,
                        UseDegreeMinSecondInAngle = degreeMinSecond == 1
                    };

                    // Every dimension record becomes one row, so duplicates in the file remain
                    // duplicates here.
                    Characteristics.Add(characteristicData);
                }
                else if (element is GlobalsElement)
                {
                    var glb = element as GlobalsElement;
                    // After the first globals element, later ones can still change precision but
                    // not the degree/minute/second setting.
                    if (first)
                    {
                        degreeMinSecond = glb!.DegreeMinSecond;
                    }
                    precision = glb!.Precision;
                    first = false;
                }
            }
        }

        /// <summary>
        /// For each position-type row, spreads its tolerance as a symmetric band over the X, Y and
        /// Z rows of the same dimension and feature.
        /// </summary>
        private void updateCharacteristicsTolerances()
        {
            foreach (var characteristic in Characteristics)
            {
                // Since && binds tighter than ||, a row qualifies either as a true-diameter
                // location with axis TP, or as a control-frame or geotol row with axis DRF.
                if (characteristic.DimensionType == DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION && characteristic.Axis == "TP"
                    || (characteristic.DimensionType == DimensionTypeEnum.FEATURE_CONTROL_FRAME
                        || characteristic.DimensionType == DimensionTypeEnum.ASME_GEOTOL
                        || characteristic.DimensionType == DimensionTypeEnum.ISO_GEOTOL) && characteristic.Axis == "DRF")
                {
                    // Half the upper tolerance on each side, so a total of 0.2 becomes -0.1 and
                    // +0.1.
                    double lTol = -1 * characteristic.UpperTolerance / 2;
                    double uTol = characteristic.UpperTolerance / 2;
                    // Scans the whole list again for each qualifying row. If several qualifying
                    // rows share the same dimension and feature, the last one processed sets the
                    // final values.
                    setTolforTruePositionAxes(Characteristics, characteristic.DimensionId, characteristic.Feat1, uTol, lTol);
                }
            }
        }
        /// <summary>
        /// Rewrites only tolerance and limit properties of matching rows, so looping over the same
        /// list that the caller is iterating adds and removes nothing.
        /// </summary>
        private static void setTolforTruePositionAxes(IEnumerable<Characteristic> characteristicDataList,
            string? cmdId, string? featId, double uTol, double lTol)
        {
            foreach (var data in characteristicDataList)
            {
                // Both ids must match exactly, and a null on both sides also counts as a match.
                if (data.DimensionId == cmdId && data.Feat1 == featId)
                {
                    // Only Cartesian axis rows are changed; the TP or DRF row that supplied the
                    // tolerance keeps its own values.
                    if (data.Axis == "X" || data.Axis == "Y" || data.Axis == "Z")
                    {
                        data.LowerTolerance = lTol;
                        data.UpperTolerance = uTol;
                        // Limits are recomputed from the new tolerances; for example, nominal 5
                        // with ±0.1 gives 4.9 to 5.1.
                        data.LowerSpecificationLimit = data.NominalValue + data.LowerTolerance;
                        data.UpperSpecificationLimit = data.NominalValue + data.UpperTolerance;
                    }
                }
            }
        }

        /// <summary>
        /// Gives every characteristic the same custom field values, limited to the names listed in
        /// usedCustomFieldNameList.
        /// </summary>
        public void UpdateCustomField(CustomFieldsSet customFieldSet, List<string> usedCustomFieldNameList)
        {
            foreach (var characteristics in Characteristics)
            {
                // Clearing first ensures that fields removed from the used list since a previous
                // call do not remain on the row.
                characteristics.CustomFields.Clear();
                foreach (CustomField customField in customFieldSet.CustomFieldsList)
                {
                    // Names are compared exactly, with case sensitivity, using List.Contains.
                    if (usedCustomFieldNameList.Contains(customField.Name))
                    {
                        // Takes the currently selected entry; a SelectedIndex outside ValueList
                        // throws ArgumentOutOfRangeException.
                        string value = customField.ValueList[customField.SelectedIndex].Text;
                        // When two custom fields share a name, the later one in CustomFieldsList
                        // overwrites the value.
                        if (characteristics.CustomFields.ContainsKey(customField.Name))
                        {
                            characteristics.CustomFields[customField.Name] = value;
                        }
                        else
                        {
                            characteristics.CustomFields.Add(customField.Name, value);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds the id as DimensionID plus a suffix chosen by dimension type. Some types share a
        /// suffix, so plain and true location records can produce the same id.
        /// </summary>
        private static string createPcdId(DimensionCommandElement dimensionCmdElement)
        {
            string pcdId;
            switch (dimensionCmdElement.DimensionType)
            {
                case DimensionTypeEnum.DIMENSION_X_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".X";
                    break;
                case DimensionTypeEnum.DIMENSION_Y_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".Y";
                    break;
                case DimensionTypeEnum.DIMENSION_Z_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".Z";
                    break;
                case DimensionTypeEnum.DIMENSION_D_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".D";
                    break;
                case DimensionTypeEnum.DIMENSION_R_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".R";
                    break;
                case DimensionTypeEnum.DIMENSION_A_LOCATION:
                    // An angle record gets ".A/2" only when its axis is exactly "A/2"; any other
                    // axis gives ".A".
                    pcdId = dimensionCmdElement.DimensionID + (dimensionCmdElement.Axis == "A/2" ? ".A/2" : ".A");
                    break;
                case DimensionTypeEnum.DIMENSION_L_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".L";
                    break;
                case DimensionTypeEnum.DIMENSION_H_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".H";
                    break;
                case DimensionTypeEnum.DIMENSION_V_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".V";
                    break;
                case DimensionTypeEnum.DIMENSION_PR_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PR";
                    break;
                case DimensionTypeEnum.DIMENSION_PA_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PA";
                    break;
                case DimensionTypeEnum.DIMENSION_PD_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PD";
                    break;
                case DimensionTypeEnum.DIMENSION_FLATNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".FL";
                    break;
                case DimensionTypeEnum.DIMENSION_T_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".T";
                    break;
                case DimensionTypeEnum.DIMENSION_ROUNDNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".RN";
                    break;
                case DimensionTypeEnum.DIMENSION_RS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".RS";
                    break;
                case DimensionTypeEnum.DIMENSION_RT_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".RT";
                    break;
                case DimensionTypeEnum.DIMENSION_S_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".S";
                    break;
                case DimensionTypeEnum.DIMENSION_STRAIGHTNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".ST";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_X_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".X";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_Y_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".Y";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_Z_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".Z";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DF_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".DF";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION:
                    // A true-diameter record with axis "B" keeps ".B"; every other axis, including
                    // TP, gives ".TP". That ".TP" id is the row the tolerance rewrite reads from.
                    pcdId = dimensionCmdElement.DimensionID + (dimensionCmdElement.Axis == "B" ? ".B" : ".TP");
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_PR_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PR";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_PA_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PA";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_FLATNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".FL";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_ROUNDNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".RN";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D1_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".D1";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D2_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".D2";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D3_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".D3";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DD_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".DD";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_LD_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".LD";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_LF_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".LF";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_STRAIGHTNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".ST";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_WD_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".WD";
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_WF_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".WF";
                    break;
                // Control-frame records take their id from the GD&T symbol rather than from the
                // dimension type.
                case DimensionTypeEnum.FEATURE_CONTROL_FRAME:
                    pcdId = createFcfPcdId(dimensionCmdElement);
                    break;
                // Size commands include the feature, for example dimension SIZE1, feature CYL1 and
                // axis D give "SIZE1.CYL1.D".
                case DimensionTypeEnum.ISO_SIZE_COMMAND:
                case DimensionTypeEnum.ASME_SIZE_COMMAND:
                    pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + dimensionCmdElement.Axis;
                    break;
                // Geotol ids use dimension.feature.axis, with an optional segment name added as a
                // fourth part.
                case DimensionTypeEnum.ASME_GEOTOL:
                case DimensionTypeEnum.ISO_GEOTOL:
                    // True position command have an axis as "DRF". However, it is not equal to TP. So, we need to change it.
                    string axis = dimensionCmdElement.Axis == "DRF" ? "TP" : dimensionCmdElement.Axis;
                    pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + axis;
                    // A segment name is appended only when it is non-empty and does not begin with
                    // "SEG=". For example, segment "TOP" on POS1, CIR1 with axis DRF gives
                    // "POS1.CIR1.TP.TOP".
                    if (!string.IsNullOrEmpty(dimensionCmdElement.SegName)
                        && !dimensionCmdElement.SegName.StartsWith("SEG="))
                    {
                        pcdId += "." + dimensionCmdElement.SegName;
                    }
                    break;
                // All remaining types use the record's own axis text, for example "DIM7.M" for
                // axis M.
                default:
                    pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.Axis;
                    break;
            }

            return pcdId;
        }

        /// <summary>
        /// Builds an id for a feature control frame from its GD&amp;T symbol, its feature and any
        /// number at the end of the dimension id.
        /// </summary>
        private static string createFcfPcdId(DimensionCommandElement dimensionCmdElement)
        {
            string pcdId;
            // Upper-casing lets the symbol match below regardless of case; getCmdType compares the
            // same symbol without changing its case.
            string gdt_symbol = dimensionCmdElement.GDT_SYMBOL.ToUpper();
            string dimensionId = dimensionCmdElement.DimensionID;
            int fcfUniqueId = 0;
            // A number in parentheses is split off only when the closing parenthesis is the last
            // character of the id.
            if (dimensionId.Contains('(') && dimensionId.Contains(')') && dimensionId.LastIndexOf(')') == dimensionId.Length - 1)
            {
                var firstIndex = dimensionId.LastIndexOf('(');
                var lastIndex = dimensionId.LastIndexOf(')');
                // For "FCF1(2)", the two indexes are 4 and 6, one character lies between them, and
                // it parses to 2. For "FCF1(12)", substring 5..6 gives 12. Empty or non-numeric
                // contents fail to parse and leave 0, which adds no number.
                int.TryParse(firstIndex + 1 != lastIndex - 1 ? dimensionId.Substring(firstIndex + 1, lastIndex - firstIndex - 1) : dimensionId[firstIndex + 1].ToString(), out fcfUniqueId);
                // Cuts the id before the last opening parenthesis, so "FCF1(2)" becomes "FCF1"
                // whether or not the parse succeeded.
                dimensionId = dimensionId.Substring(0, firstIndex);
            }

            // Most symbols add a fixed word suffix. Where a number was split off, it is added back
            // either after the suffix or, for flatness and straightness, in parentheses after the
            // dimension id.
            switch (gdt_symbol)
            {
                case "CIRCULARITY":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".CIRCULARITY";
                    break;
                case "PARALLELISM":
                    // Axis D produces a numbered ".D" id shared with other D-axis frames, for
                    // example "FCF1.CIR1.D2"; any other axis produces ".PARALLELISM" and drops the
                    // number.
                    pcdId = dimensionCmdElement.Axis == "D" ? dimensionId + "." + dimensionCmdElement.FeatureID + ".D" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "") : dimensionId + "." + dimensionCmdElement.FeatureID + ".PARALLELISM";
                    break;
                case "LOCATION":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".LOCATION";
                    break;
                // Position ids use the axis as the suffix plus the number, for example "FCF1(2)"
                // on CIR1 with axis X gives "FCF1.CIR1.X2".
                case "POSITION":
                    switch (dimensionCmdElement.Axis)
                    {
                        case "X":
                            pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".X" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                            break;
                        case "Y":
                            pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".Y" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                            break;
                        case "Z":
                            pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".Z" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                            break;
                        case "D":
                            pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".D" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                            break;
                        case "PR":
                            pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".PR" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                            break;
                        case "PA":
                            pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".PA" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                            break;
                        // DRF is renamed to TP here, matching the naming used for geotol records
                        // in createPcdId.
                        case "DRF":
                            pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".TP" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                            break;
                        // Any axis not listed above also becomes TP, so DRF and unlisted axes give
                        // the same id.
                        default:
                            pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".TP" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                            break;
                    }
                    break;
                case "DISTANCE":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".DISTANCE";
                    break;
                case "CONCENTRICITY":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".CONCENTRICITY";
                    break;
                case "FLATNESS":
                    // The number goes back into parentheses on the dimension id, for example
                    // "FCF3(1).PLN1.FLATNESS".
                    pcdId = dimensionId + (fcfUniqueId > 0 ? string.Format("({0})", fcfUniqueId) : "") + "." + dimensionCmdElement.FeatureID + ".FLATNESS";
                    break;
                case "SYMMETRY":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".SYMMETRY";
                    break;
                case "ANGLE":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".ANGLE";
                    break;
                case "KEYIN":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".KEYIN";
                    break;
                case "COAXIALITY":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".COAXIALITY";
                    break;
                case "ANGULARITY":
                    pcdId = dimensionCmdElement.Axis == "D" ? dimensionId + "." + dimensionCmdElement.FeatureID + ".D" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "") : dimensionId + "." + dimensionCmdElement.FeatureID + ".ANGULARITY";
                    break;
                case "CYLINDRICITY":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".CYLINDRICITY";
                    break;
                case "STRAIGHTNESS":
                    // With axis D this matches the numbered ".D" form; otherwise it keeps the
                    // flatness-style parentheses, as in "FCF4(2).LIN1.STRAIGHTNESS".
                    pcdId = dimensionCmdElement.Axis == "D" ? dimensionId + "." + dimensionCmdElement.FeatureID + ".D" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "") : dimensionId + (fcfUniqueId > 0 ? string.Format("({0})", fcfUniqueId) : "") + "." + dimensionCmdElement.FeatureID + ".STRAIGHTNESS";
                    break;
                case "TOTAL RUNOUT":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".TOTAL_RUNOUT";
                    break;
                case "CIRCULAR RUNOUT":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".RUNOUT";
                    break;
                case "PROFILE OF LINE":
                    // Both profile forms add the number after the suffix, for example "FCF5(3)" on
                    // SURF1 gives "FCF5.SURF1.PROFILE_SURFACE3".
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".PROFILE_LINE" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                    break;
                case "PROFILE OF SURFACE":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".PROFILE_SURFACE" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "");
                    break;
                case "ROUNDNESS":
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".ROUNDNESS";
                    break;
                case "PERPENDICULARITY":
                    pcdId = dimensionCmdElement.Axis == "D" ? dimensionId + "." + dimensionCmdElement.FeatureID + ".D" + (fcfUniqueId > 0 ? fcfUniqueId.ToString() : "") : dimensionId + "." + dimensionCmdElement.FeatureID + ".PERPENDICULARITY";
                    break;
                // An unrecognized symbol still gives an id with the feature, ending in ".UNKNOWN",
                // so it is never dropped.
                default:
                    pcdId = dimensionId + "." + dimensionCmdElement.FeatureID + ".UNKNOWN";
                    break;
            }

            return pcdId;
        }

        /// <summary>
        /// Returns a type code: an "FCF_" label for frame and geotol records with a known symbol,
        /// otherwise the numeric value of the dimension type as text.
        /// </summary>
        private static string getCmdType(DimensionCommandElement dimensionElement)
        {
            string type;
            // Only these three dimension types are sorted by GD&T symbol; every other type goes to
            // the numeric branch below.
            if (dimensionElement.DimensionType == DimensionTypeEnum.FEATURE_CONTROL_FRAME
                || dimensionElement.DimensionType == DimensionTypeEnum.ASME_GEOTOL
                || dimensionElement.DimensionType == DimensionTypeEnum.ISO_GEOTOL)
            {
                // Starts empty so that cases which assign nothing return an empty string.
                type = "";
                // Compares the symbol text exactly as stored, with no case folding, so a
                // lower-case symbol falls through to the numeric default.
                switch (dimensionElement.GDT_SYMBOL)
                {
                    case "CIRCULARITY":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_7";
                        break;
                    case "PARALLELISM":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_12";
                        break;
                    // LOCATION assigns no code, so such rows get an empty type.
                    case "LOCATION":
                        break;
                    case "POSITION":
                        // Axis picks the code; for example, axis PR returns the same code as X, Y
                        // and Z.
                        switch (dimensionElement.Axis)
                        {
                            case "X":
                            case "Y":
                            case "Z":
                                type = "FCF_1";
                                break;
                            case "D":
                                type = "FCF_21";
                                break;
                            case "PR":
                            case "PA":
                                type = "FCF_1";
                                break;
                            case "DRF":
                                type = "FCF_2";
                                break;
                            // Position with an axis not listed leaves the type empty, unlike
                            // createPcdId, which still builds a TP id for that case.
                            default:
                                break;
                        }
                        break;
                    case "DISTANCE":
                        type = "FCF_3";
                        break;
                    case "CONCENTRICITY":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_5";
                        break;
                    case "FLATNESS":
                        type = "FCF_10";
                        break;
                    case "SYMMETRY":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_18";
                        break;
                    case "ANGLE":
                        type = "FCF_3";
                        break;
                    case "KEYIN":
                        type = "FCF_19";
                        break;
                    case "COAXIALITY":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_6";
                        break;
                    case "ANGULARITY":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_17";
                        break;
                    case "CYLINDRICITY":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_8";
                        break;
                    case "STRAIGHTNESS":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_9";
                        break;
                    case "TOTAL RUNOUT":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_13";
                        break;
                    case "CIRCULAR RUNOUT":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_14";
                        break;
                    case "PROFILE OF LINE":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_16";
                        break;
                    case "PROFILE OF SURFACE":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_15";
                        break;
                    case "ROUNDNESS":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_7";
                        break;
                    case "PERPENDICULARITY":
                        type = dimensionElement.Axis == "D" ? "FCF_21" : "FCF_11";
                        break;
                    // An unknown symbol falls back to the enum number, the same form used for
                    // non-frame records.
                    default:
                        type = ((int)dimensionElement.DimensionType).ToString();
                        break;
                }
            }
            else
            {
                // Example: a record whose type enum has value 5 gets the type "5".
                type = ((int)dimensionElement.DimensionType).ToString();
            }

            return type;
        }
    }
}

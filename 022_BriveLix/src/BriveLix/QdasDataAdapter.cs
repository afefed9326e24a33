using System;
using System.Linq;
using PcdmisDataStructure = BriveLix.PcdmisDataStructure;
using QdasObject = PcdQdas_ObjectLibrary;
using System.Globalization;
namespace BriveLix
{
    /// <summary>
    /// The properties are the state that every helper shares; callers read PartData,
    /// CharacteristicDataList, KeyFieldSettings and FileName after AdaptToPcdmisStatisticData has
    /// returned true, since a false result can leave them half updated.
    /// </summary>
    public class QdasDataAdapter
    {
        /// <summary>
        /// Path of the template XML file that AdaptToPcdmisStatisticData deserializes on every
        /// call; nothing else in the class reads it, and it has to be set before that call.
        /// </summary>
        public string QdasDataFile { set; get; }
        /// <summary>
        /// Part-level record taken from the template; part keys from the run header and from trace
        /// fields are written into it during the merge.
        /// </summary>
        public QdasObject.classPartData PartData { set; get; }
        /// <summary>
        /// Template characteristics. Element 0 receives characteristic and value keys from trace
        /// fields and is skipped by the reset loop, while the other elements are the targets that
        /// dimension results are matched to by identifier.
        /// </summary>
        public QdasObject.CollectionCharacteristicsData CharacteristicDataList { set; get; }
        /// <summary>
        /// Per-key settings whose WhereFrom text picks the source of each key: PCD_DIM for
        /// dimension values, PCD_HEADER for header values and TRACE for trace fields. Any other
        /// setting leaves the template's value in place.
        /// </summary>
        public QdasObject.CollectionKeyFields KeyFieldSettings { set; get; }
        /// <summary>
        /// Set only by a trace field named FileName in any letter case; it keeps its earlier value,
        /// or null on a new instance, when the run contains no such field.
        /// </summary>
        public string FileName { set; get; }

        /// <summary>
        /// Leaves QdasDataFile null, so it has to be assigned before the merge is called.
        /// </summary>
        public QdasDataAdapter()
        {
        }
        /// <summary>
        /// Stores only the template path; nothing is loaded until AdaptToPcdmisStatisticData runs.
        /// </summary>
        public QdasDataAdapter(string qdasDataFile)
        {
            QdasDataFile = qdasDataFile;
        }

        /// <summary>
        /// Formats with the invariant culture so the decimal separator is always a point, whatever
        /// the machine's locale. The precision is spliced into an "F" format string: 1.23456 with 4
        /// places gives "1.2346", and 2 with 16 places gives "2.0000000000000000". Measured values
        /// and profile extremes use 16 places, while nominals, limits and bonus use the
        /// characteristic's own precision.
        /// </summary>
        private String formatDoubleAsString(double value, int decimalPlaces)
        {
            return String.Format(CultureInfo.InvariantCulture, "{0:F" + decimalPlaces + "}", value);
        }

        /// <summary>
        /// This merges one inspection run into the characteristic templates loaded from
        /// QdasDataFile. It fills PartData, CharacteristicDataList and KeyFieldSettings, and
        /// FileName when a trace field supplies it. Any exception is swallowed and the method
        /// returns false, so only a true result means the merge finished. After a failure, the
        /// properties can be partly updated or left from an earlier call.
        /// </summary>
        public bool AdaptToPcdmisStatisticData(string statisticsDataXmlFile)
        {
            // Every step, including file loading and each key-field lookup, runs inside this
            // block, so a missing key entry, a failed deserialization or a null reference all end
            // in the catch and a false result.
            try
            {
              
                // PCD 파일 데이터 파싱하기
                PcdmisDataStructure.ExecutionTransaction pcdmisData = 
                    PcdmisDataStructure.ExecutionTransaction.XmlDeserializeQdasData(statisticsDataXmlFile);

                // QDAS 파일 로딩
                QdasObject.classQdasData qdasData = QdasObject.classQdasData.XmlDeserializeQdasData(QdasDataFile);

                // 실제 치수값으로 변환 
                if (qdasData.InterfaceSettings.ReportTolForAxesOfTruePosition == true)
                {
                    // pcdmisData would be directly changed in this function.
                    // So in this reason to not use return value of this function.
                    // This functuion also be using in PCD resport converter.
                    // So, we cannot be used original value of tolerance for TP axis.
                    pcdmisData.recalculateTolerancesOfAxisForTpDimension();
                }


                // Adapt qdas data to temporary qdasData
                this.KeyFieldSettings = qdasData.KeyFieldSettings;
                this.PartData = qdasData.PartData;
                this.CharacteristicDataList = qdasData.CharacteristicsData;

                // 501 Zeile gibt den Beginn des Eintrages an, die 2101 gibt den Nennmaß an. Die Felder 2110, 2111, 2112, 
                // 2113 geben die Toleranzen an. Als Merkmal-ID wird hierbei immer der Name des Merkmals verwendet. 
                // Die gefüllten Felder bleiben im Vergleich zum vorhergehenden Charakeristik in den folgenden Zeilen stehen.
                for (int callout = 0; callout < this.CharacteristicDataList.Count; callout++)
                {
                    if (callout != 0)
                    {
                        QdasObject.classCharacteristicData subCharacteristicData = CharacteristicDataList[callout];
                        // Cleared here and set to true only by updateDataToCharacteristicDataList,
                        // so after the command loop Executed tells which characteristics received
                        // a dimension from this run.
                        subCharacteristicData.Executed = false;
                        // Default measured value for characteristics that no dimension of this run
                        // reaches.
                        subCharacteristicData.K0001 = "0";
                        // K0002 is "255" under A_255 and "256" under any other attribute
                        // setting. Characteristics that no dimension updates keep this value,
                        // while a matched characteristic is overwritten with "0" further down.
                        subCharacteristicData.K0002 = qdasData.InterfaceSettings.Attribute == PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumAttribute.A_255 ? "255" : "256";
                        // Every characteristic is stamped with the run time in
                        // day.month.year/hour:minute:second form, the same format used for matched
                        // ones below; the invariant culture keeps the separators fixed regardless
                        // of locale.
                        subCharacteristicData.K0004 = string.Format(CultureInfo.InvariantCulture, "{0:dd.MM.yyyy/HH:mm:ss}", pcdmisData.Datetime);
                    }
                }
                bool isToleranceMinusShowNegativeValue = pcdmisData.PartData.MinusTolerancesShowNegative;
                
                // update the part information by pcd dmis part header data (serial number, part name, revision number)
                updateDataByPcdHeader(pcdmisData.PartData);

                // Commands are handled in file order, so a later trace field with the same name,
                // or a later dimension with the same identifier, overwrites what an earlier one
                // wrote.
                foreach (PcdmisDataStructure.CommandElement cmdElement in pcdmisData.CommandDataList)
                {
                    if (cmdElement is PcdmisDataStructure.TraceFieldCommandElement)
                    {
                        PcdmisDataStructure.TraceFieldCommandElement traceFieldCmd = (cmdElement as PcdmisDataStructure.TraceFieldCommandElement);
                        // A trace field can set FileName, a part key in PartData, or a
                        // characteristic or value key in element 0 of the list, depending on its
                        // name and key-field setting.
                        updateDataByTraceFieldCommand(traceFieldCmd);
                    }
                    if (cmdElement is PcdmisDataStructure.DimensionCommandElement)
                    {
                        PcdmisDataStructure.DimensionCommandElement dimensionCmd = (cmdElement as PcdmisDataStructure.DimensionCommandElement);
                        // export a dimension with a OutputMode setting to both of mode or only a PCD mode.
                        if ((dimensionCmd.OutputMode == PcdmisDataStructure.OutputModeEnum.BOTH) || (dimensionCmd.OutputMode == PcdmisDataStructure.OutputModeEnum.STATS))
                        {
                            // The identifier is the only link to the template: a characteristic
                            // receives these values only when the list recognises this exact
                            // string.
                            String pcdId = createPcdId(dimensionCmd);

                            // Fallback precision for nominal, limits and bonus when the template
                            // offers no usable K2022.
                            int decimalPlaces = 4;
                            // Precision comes from K2022 of the matching template. For example
                            // K2022 "3" formats a nominal of 10 as "10.000"; a null or non-numeric
                            // K2022, or no match at all, keeps 4 places and gives "10.0000".
                            if (CharacteristicDataList.MatchcodeChecken(pcdId))
                            {
                                int val = CharacteristicDataList.SearchForItem(pcdId);
                                if (CharacteristicDataList[val].K2022 != null && int.TryParse(CharacteristicDataList[val].K2022, out int value))
                                    decimalPlaces = value;
                                
                            }
                            // Staging record that only carries values into
                            // updateDataToCharacteristicDataList, which copies K0001, K0002,
                            // K0004, K0060 and, when configured, the limits into the template.
                            QdasObject.classCharacteristicData sb = new QdasObject.classCharacteristicData();
                            sb.PcdId = pcdId;
                            sb.Feat1 = dimensionCmd.FeatureID;
                            sb.Feat2 = dimensionCmd.FeatureID2;
                            sb.Feat3 = dimensionCmd.FeatureID3;
                            // For true-position diameter dimensions the stored value is the
                            // deviation rather than the raw reading: Measured 2.5 with Nominal 0.5
                            // is stored as "2.0000000000000000".
                            if (dimensionCmd.DimensionType == PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION)
                            {
                                sb.K0001 = formatDoubleAsString(dimensionCmd.Measured - dimensionCmd.Nominal, 16);
                                
                            }
                            else
                            {
                                // Every other dimension type stores Measured unchanged, formatted
                                // with 16 decimal places.
                                sb.K0001 = formatDoubleAsString(dimensionCmd.Measured, 16);
                            }
                            // "0" marks a characteristic filled from this run, as opposed to the
                            // "255" or "256" given to untouched ones in the reset loop.
                            sb.K0002 = "0";
                            sb.K0004 = String.Format(CultureInfo.InvariantCulture, "{0:dd.MM.yyyy/HH:mm:ss}", pcdmisData.Datetime);
                            // Bonus is written only for the dimension kinds accepted by
                            // hasValidBonus; for the rest K0060 is null, and the merge copies that
                            // null over the template's K0060.
                            sb.K0060 = hasValidBonus(dimensionCmd) ? formatDoubleAsString(dimensionCmd.Bonus, decimalPlaces) : null;
 
                            // Each limit is computed only when its key is set to PCD_DIM;
                            // otherwise the staged field stays unset and the merge keeps the
                            // template's value. If Search returns null for a key, reading
                            // WhereFrom throws and the whole call returns false.
                            if (KeyFieldSettings.Search("K2101").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
                            {
                                sb.K2101 = formatDoubleAsString(Convert.ToDouble(dimensionCmd.Nominal), decimalPlaces);
                            }
                            if (KeyFieldSettings.Search("K2110").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
                            {
                                // The lower limit is Nominal plus MinusTol, so a negative MinusTol
                                // gives a limit below nominal: Nominal 10 and MinusTol -0.1 with 4
                                // places gives "9.9000".
                                sb.K2110 = formatDoubleAsString((Convert.ToDouble(dimensionCmd.Nominal) + Convert.ToDouble(dimensionCmd.MinusTol)), decimalPlaces);
                            }
                            if (KeyFieldSettings.Search("K2111").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
                            {
                                // Nominal 10 with PlusTol 0.2 and 4 places gives "10.2000".
                                sb.K2111 = formatDoubleAsString(Convert.ToDouble(dimensionCmd.Nominal) + Convert.ToDouble(dimensionCmd.PlusTol), decimalPlaces);
                            }
                            if (KeyFieldSettings.Search("K2112").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
                            {
                                // The tolerances themselves, without the nominal, formatted with
                                // the same precision as the limits: MinusTol -0.1 with 4 places
                                // gives "-0.1000".
                                sb.K2112 = formatDoubleAsString(Convert.ToDouble(dimensionCmd.MinusTol), decimalPlaces);
                            }
                            if (KeyFieldSettings.Search("K2113").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
                            {
                                sb.K2113 = formatDoubleAsString(Convert.ToDouble(dimensionCmd.PlusTol), decimalPlaces);
                            }
                                       
                            // A staged record whose identifier is not in the list is dropped
                            // without error, and the run still counts as successful.
                            updateDataToCharacteristicDataList(sb);

                            // Profile dimensions, whether plain, line profile or a profile symbol
                            // on a geometric tolerance, can carry extra maximum and minimum
                            // characteristics.
                            if (dimensionCmd.DimensionType == PcdmisDataStructure.DimensionTypeEnum.DIMENSION_PROFILE ||
                                isGeotolProfileDimension(dimensionCmd) ||
                                dimensionCmd.DimensionType == PcdmisDataStructure.DimensionTypeEnum.DIMENSION_PROFILE_LINE
                            )
                            {
                                // Only for axis "M". A plain profile dimension DIM5 falls to the
                                // default identifier "DIM5.M", so the extra characteristics are
                                // looked up as "DIM5.M.MAX" and "DIM5.M.MIN".
                                if (dimensionCmd.Axis == "M")
                                {
                                    // Each extra record starts from the main record's values, so
                                    // the run stamp, K0002, bonus and limits match the main
                                    // characteristic; only the identifier fields and K0001 differ.
                                    var maximumPcdVariable = sb.DeepCopy();
                                    maximumPcdVariable.PcdId = sb.PcdId + ".MAX";
                                    maximumPcdVariable.K2001 = sb.PcdId + ".MAX";
                                    maximumPcdVariable.K2002 = sb.PcdId + ".MAX";
                                    maximumPcdVariable.K2991 = sb.PcdId + ".MAX";
                                    // The extreme values use 16 places like the main measurement,
                                    // and each extra record is merged only if a template carries
                                    // its suffixed identifier.
                                    maximumPcdVariable.K0001 = formatDoubleAsString(dimensionCmd.Max, 16);
                                    updateDataToCharacteristicDataList(maximumPcdVariable);

                                    var minimumPcdVariable = sb.DeepCopy();
                                    minimumPcdVariable.PcdId = sb.PcdId + ".MIN";
                                    minimumPcdVariable.K2001 = sb.PcdId + ".MIN";
                                    minimumPcdVariable.K2002 = sb.PcdId + ".MIN";
                                    minimumPcdVariable.K2991 = sb.PcdId + ".MIN";
                                    // Same handling as the maximum, with Min as the measured
                                    // value.
                                    minimumPcdVariable.K0001 = formatDoubleAsString(dimensionCmd.Min, 16);
                                    updateDataToCharacteristicDataList(minimumPcdVariable);
                                }
                            }                           
                        }
                    }
                }
            }
            catch (Exception)
            {
                // No detail of the failure is kept, and properties already assigned above stay as
                // they were when the exception happened.
                return false;
            }

            // Reached only when every command was processed without an exception.
            return true;
        }

        /// <summary>
        /// Recognises profile symbols on ASME and ISO geometric tolerance commands. The comparison
        /// is exact and case-sensitive, unlike CreateFcfPcdId, which upper-cases the symbol first,
        /// so "Profile of Surface" does not count here.
        /// </summary>
        private bool isGeotolProfileDimension(PcdmisDataStructure.DimensionCommandElement dimensionCmd)
        {
            if ((dimensionCmd.DimensionType == PcdmisDataStructure.DimensionTypeEnum.ASME_GEOTOL) ||
                (dimensionCmd.DimensionType == PcdmisDataStructure.DimensionTypeEnum.ISO_GEOTOL))
            {
                if ((dimensionCmd.GDT_SYMBOL == "PROFILE OF SURFACE") ||
                    (dimensionCmd.GDT_SYMBOL == "PROFILE OF LINE"))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// The three prefix tests use ordinal IndexOf at position 0, which acts as a starts-with
        /// check: "K1001" is a part key, names starting "K2", "K5" or "K8" are characteristic keys,
        /// and "K0004" is a value key. A name such as "K4001" matches none and is ignored by
        /// updateDataByTraceFieldCommand; a null name throws.
        /// </summary>
        private static bool isPartKey(String keyName) => keyName.IndexOf("K1", StringComparison.Ordinal) == 0;
        private static bool isCharacteristicKey(String keyName) => (keyName.IndexOf("K2", StringComparison.Ordinal) == 0 || keyName.IndexOf("K5", StringComparison.Ordinal) == 0 || keyName.IndexOf("K8", StringComparison.Ordinal) == 0);
        private static bool isValueKey(String keyName) => keyName.IndexOf("K0", StringComparison.Ordinal) == 0;

        /// <summary>
        /// Bonus counts for true-position diameter dimensions on any axis, for perpendicularity and
        /// parallelism only on axis "M", and for ASME or ISO geometric tolerances on axis "M" or
        /// "DRF". Every other combination returns false, which leaves K0060 null.
        /// </summary>
        private static bool hasValidBonus(PcdmisDataStructure.DimensionCommandElement dc)
        {
            if (dc.DimensionType == PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION ||
                (dc.DimensionType == PcdmisDataStructure.DimensionTypeEnum.DIMENSION_PERPENDICULARITY && dc.Axis == "M") ||
                (dc.DimensionType == PcdmisDataStructure.DimensionTypeEnum.DIMENSION_PARALLELISM && dc.Axis == "M") ||
                ((dc.DimensionType == PcdmisDataStructure.DimensionTypeEnum.ASME_GEOTOL || dc.DimensionType == PcdmisDataStructure.DimensionTypeEnum.ISO_GEOTOL) && dc.Axis == "DRF") ||
                ((dc.DimensionType == PcdmisDataStructure.DimensionTypeEnum.ASME_GEOTOL || dc.DimensionType == PcdmisDataStructure.DimensionTypeEnum.ISO_GEOTOL) && dc.Axis == "M"))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Builds the identifier that links a dimension to its template characteristic, usually
        /// DimensionID plus a dot and a suffix chosen by dimension type. Plain and true variants
        /// share suffixes, so DIMENSION_X_LOCATION and DIMENSION_TRUE_X_LOCATION of "DIM1" both
        /// give "DIM1.X" and land on the same characteristic.
        /// </summary>
        private static String createPcdId(PcdmisDataStructure.DimensionCommandElement dimensionCmdElement)
        {
            string pcdId;
            switch (dimensionCmdElement.DimensionType)
            {
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_X_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".X";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_Y_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".Y";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_Z_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".Z";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_D_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".D";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_R_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".R";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_A_LOCATION:
                    // The half-angle axis keeps its own suffix: Axis "A/2" gives "DIM1.A/2", and
                    // any other axis gives "DIM1.A".
                    pcdId = dimensionCmdElement.DimensionID + (dimensionCmdElement.Axis == "A/2" ? ".A/2" : ".A");
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_L_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".L";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_H_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".H";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_V_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".V";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_PR_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PR";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_PA_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PA";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_PD_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PD";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_FLATNESS_LOCATION:
                    // Some suffixes are short codes rather than enum names: flatness becomes
                    // ".FL", roundness ".RN" and straightness ".ST", for both the plain and the
                    // true variants.
                    pcdId = dimensionCmdElement.DimensionID + ".FL";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_T_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".T";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_ROUNDNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".RN";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_RS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".RS";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_RT_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".RT";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_S_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".S";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_STRAIGHTNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".ST";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_X_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".X";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_Y_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".Y";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_Z_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".Z";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_DF_LOCATION:
                    // True location variants without a plain counterpart, such as DF, D1 to D3,
                    // DD, LD, LF, WD and WF, use their letters as the suffix.
                    pcdId = dimensionCmdElement.DimensionID + ".DF";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION:
                    // Axis "B" yields ".B"; every other axis, including null, yields ".TP".
                    pcdId = dimensionCmdElement.DimensionID + (dimensionCmdElement.Axis == "B" ? ".B" : ".TP");
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_PR_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PR";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_PA_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".PA";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_FLATNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".FL";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_ROUNDNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".RN";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_D1_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".D1";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_D2_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".D2";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_D3_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".D3";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_DD_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".DD";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_LD_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".LD";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_LF_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".LF";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_STRAIGHTNESS_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".ST";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_WD_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".WD";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.DIMENSION_TRUE_WF_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".WF";
                    break;
                case PcdmisDataStructure.DimensionTypeEnum.FEATURE_CONTROL_FRAME:
                    // Feature control frames are named by their GD&T symbol and may carry a
                    // bracketed index on DimensionID, both handled in CreateFcfPcdId.
                    pcdId = CreateFcfPcdId(dimensionCmdElement);
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ISO_SIZE_COMMAND:
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ASME_SIZE_COMMAND:
                    // Size commands join three parts with dots: DimensionID "SIZE1", FeatureID
                    // "CIR1" and Axis "D" give "SIZE1.CIR1.D".
                    pcdId = String.Format("{0}.{1}.{2}", dimensionCmdElement.DimensionID, dimensionCmdElement.FeatureID, dimensionCmdElement.Axis);
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ASME_GEOTOL:
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ISO_GEOTOL:
                    // Axis "DRF" is renamed "TP", so DimensionID "GT1", FeatureID "CIR1" and Axis
                    // "DRF" give "GT1.CIR1.TP", which matches what CreateFcfPcdId builds for a
                    // position frame on that axis.
                    string axis = dimensionCmdElement.Axis == "DRF" ? "TP" : dimensionCmdElement.Axis;
                    // dimension segname value format => SEG=1
                    pcdId = String.Format("{0}.{1}.{2}", dimensionCmdElement.DimensionID, dimensionCmdElement.FeatureID, axis);
                    // A segment name is appended only when it is non-empty and does not start with
                    // "SEG=": SegName "A" gives "GT1.CIR1.TP.A", while "SEG=1" leaves the
                    // identifier unchanged.
                    if (!string.IsNullOrEmpty(dimensionCmdElement.SegName) && !dimensionCmdElement.SegName.StartsWith("SEG="))
                    {
                        pcdId = pcdId + "." + dimensionCmdElement.SegName;
                    }
                    break;
                // From here down to REL_EXTREME4 the suffix is the enum member's own name, so
                // BOW_X of "DIM1" gives "DIM1.BOW_X". A type without its own case falls to the
                // default, which uses Axis instead of the type name.
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.BOW_X:
                    pcdId = dimensionCmdElement.DimensionID + ".BOW_X";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.BOW_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".BOW_Y";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.BOW_Z:
                    pcdId = dimensionCmdElement.DimensionID + ".BOW_Z";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_CONT:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_CONT";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_CONT2:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_CONT2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_CONT:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_CONT";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_CONT2:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_CONT2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CV_CONT:
                    pcdId = dimensionCmdElement.DimensionID + ".CV_CONT";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CC_CONT:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_CONT";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK2:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK3:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK3";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK4:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK4";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK5:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK5";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK6:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK6";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK7:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK7";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK8:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK8";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK9:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK9";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_THCK10:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK10";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK2:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK3:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK3";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK4:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK4";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK5:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK5";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK6:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK6";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK7:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK7";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK8:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK8";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK9:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK9";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_THCK10:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK10";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MAX_THCK:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_THCK";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MAX_THCK2:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_THCK2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CHORD_LENGTH:
                    pcdId = dimensionCmdElement.DimensionID + ".CHORD_LENGTH";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CHORD_ANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".CHORD_ANGLE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.RELCHDANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".RELCHDANGLE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ADJCHDANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJCHDANGLE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_POS:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_POS";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_POS2:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_POS2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_POS:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_POS";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_POS2:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_POS2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CC_POS:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_POS";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_RAD:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_RAD";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_RAD:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_RAD";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.STACK_X:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_X";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.STACK_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_Y";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.STACK_Z:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_Z";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.STACK_U:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_U";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.STACK_V:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_V";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TWIST:
                    pcdId = dimensionCmdElement.DimensionID + ".TWIST";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_STACK_X:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_STACK_X";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_STACK_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_STACK_Y";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_STACK_Z:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_STACK_Z";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_TWIST:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_TWIST";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_TWIST2:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_TWIST2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_ANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_ANGLE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_ANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_ANGLE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MIN_FORM:
                    pcdId = dimensionCmdElement.DimensionID + ".MIN_FORM";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MAX_FORM:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_FORM";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CV_MIN:
                    pcdId = dimensionCmdElement.DimensionID + ".CV_MIN";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CV_MAX:
                    pcdId = dimensionCmdElement.DimensionID + ".CV_MAX";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CC_MIN:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_MIN";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CC_MAX:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_MAX";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_MIN:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_MIN";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_MAX:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_MAX";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_MIN:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_MIN";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_MAX:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_MAX";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.NUM_OUTOFTOL:
                    pcdId = dimensionCmdElement.DimensionID + ".NUM_OUTOFTOL";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.PERC_OUTTOL:
                    pcdId = dimensionCmdElement.DimensionID + ".PERC_OUTTOL";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.EXTREME:
                    pcdId = dimensionCmdElement.DimensionID + ".EXTREME";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.EXTREME2:
                    pcdId = dimensionCmdElement.DimensionID + ".EXTREME2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.EXTREME3:
                    pcdId = dimensionCmdElement.DimensionID + ".EXTREME3";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.EXTREME4:
                    pcdId = dimensionCmdElement.DimensionID + ".EXTREME4";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ADJ_STACK_X:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_STACK_X";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ADJ_STACK_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_STACK_Y";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ADJ_STACK_T:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_STACK_T";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ADJ_TWIST:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_TWIST";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MIN_STACK:
                    pcdId = dimensionCmdElement.DimensionID + ".MIN_STACK";
                    break;
                // STACK and MIN_STACK are distinct members with distinct suffixes, so "DIM1.STACK"
                // and "DIM1.MIN_STACK" are separate characteristics.
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.STACK:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MIN_STACK_LE:
                    pcdId = dimensionCmdElement.DimensionID + ".MIN_STACK_LE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MAX_STACK_LE:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_STACK_LE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MIN_STACK_TE:
                    pcdId = dimensionCmdElement.DimensionID + ".MIN_STACK_TE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.MAX_STACK_TE:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_STACK_TE";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CENTROID_X:
                    pcdId = dimensionCmdElement.DimensionID + ".CENTROID_X";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CENTROID_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".CENTROID_Y";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CENTROID_T:
                    pcdId = dimensionCmdElement.DimensionID + ".CENTROID_T";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_CENTROID_X:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_CENTROID_X";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_CENTROID_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_CENTROID_Y";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_CENTROID_T:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_CENTROID_T";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ADJ_CENTROID_X:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_CENTROID_X";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ADJ_CENTROID_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_CENTROID_Y";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.ADJ_CENTROID_T:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_CENTROID_T";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.AREA:
                    pcdId = dimensionCmdElement.DimensionID + ".AREA";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CV_WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".CV_WAVINESS";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CC_WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_WAVINESS";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_WAVINESS";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TE_WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_WAVINESS";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".WAVINESS";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_BOW_X:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_BOW_X";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_BOW_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_BOW_Y";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_BOW_U:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_BOW_U";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.LE_BOW_V:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_BOW_V";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CONT_ARC:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CONT_ARC_CV:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC_CV";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CONT_ARC_CC:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC_CC";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CONT_ARC2:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CONT_ARC_CV2:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC_CV2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CONT_ARC_CC2:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC_CC2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.TIP_LEAN:
                    pcdId = dimensionCmdElement.DimensionID + ".TIP_LEAN";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.BASE_LEAN:
                    pcdId = dimensionCmdElement.DimensionID + ".BASE_LEAN";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING2:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING3:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING3";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING4:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING4";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING5:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING5";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING6:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING6";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING7:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING7";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING8:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING8";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING9:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING9";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.CUPPING10:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING10";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_EXTREME:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_EXTREME";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_EXTREME2:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_EXTREME2";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_EXTREME3:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_EXTREME3";
                    break;
                case BriveLix.PcdmisDataStructure.DimensionTypeEnum.REL_EXTREME4:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_EXTREME4";
                    break;

                // Every type without a case, including DIMENSION_PROFILE, the profile-line kind
                // and perpendicularity or parallelism, uses the raw Axis: "DIM1" with Axis "M"
                // gives "DIM1.M", and a null Axis gives "DIM1.".
                default:
                    pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.Axis;
                    break;
            }

            return pcdId;
        }

        /// <summary>
        /// Builds frame identifiers from DimensionID, FeatureID and the upper-cased GD&amp;T
        /// symbol. A trailing bracketed number on DimensionID is split off as bonusIndex, which is
        /// then appended to the axis suffix, put back in brackets, or dropped, depending on the
        /// symbol and axis.
        /// </summary>
        private static String CreateFcfPcdId(PcdmisDataStructure.DimensionCommandElement dimensionCmdElement)
        {
            string pcdId;
            // Upper-casing lets mixed-case symbols from the run match the cases below; it uses the
            // current culture, and a null symbol throws, ending the merge with false.
            string gdtSymbol = dimensionCmdElement.GDT_SYMBOL.ToUpper();
            string dimId = dimensionCmdElement.DimensionID;
            int bonusIndex = 0;
            // Only a DimensionID ending in ")" and containing "(" is split. For "FCF1(2)" the last
            // "(" is at 4 and ")" at 6; since 5 equals 5, the single character "2" is taken. For
            // "FCF1(12)", 5 differs from 6, so Substring(5, 2) gives "12". For "FCF1()",
            // Substring(5, 0) gives "", which does not parse. In each case dimId becomes "FCF1".
            if (dimId.Contains('(') && dimId.Contains(')') && dimId.LastIndexOf(')') == dimId.Length - 1)
            {
                var iOrder = dimId.LastIndexOf('(');
                var lastIndex = dimId.LastIndexOf(')');
                var bonusSubString = iOrder + 1 != lastIndex - 1 ? dimId.Substring(iOrder + 1, lastIndex - iOrder - 1) : dimId[iOrder + 1].ToString();
                // The parse result is not checked; a failed parse leaves bonusIndex 0, so
                // "FCF1(A)" loses its bracket text and behaves as if it had no index. A negative
                // value such as "(-1)" is also never appended, since only values above zero are.
                int.TryParse(bonusSubString, out bonusIndex);
                dimId = dimId.Substring(0, iOrder);
            }

            // Most symbols map to "dimId.FeatureID.SYMBOL"; symbols with spaces use an underscore
            // or a shorter word in the suffix, and unlisted symbols end in ".UNKNOWN".
            switch (gdtSymbol)
            {
                case "CIRCULARITY":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".CIRCULARITY";
                    break;
                case "PARALLELISM":
                    // For axis "D" the symbol is replaced by the axis letter and index: "FCF1(2)"
                    // on "PLN1" gives "FCF1.PLN1.D2"; other axes give "FCF1.PLN1.PARALLELISM" and
                    // drop the index.
                    if (dimensionCmdElement.Axis == "D")
                    {
                        pcdId = $"{dimId}.{dimensionCmdElement.FeatureID}.D{(bonusIndex > 0 ? bonusIndex.ToString() : "")}";
                    }
                    else
                    {
                        pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".PARALLELISM";
                    }

                    break;
                case "LOCATION":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".LOCATION";
                    break;
                // Each listed axis keeps its letter and gets the index appended: "FCF1(2)" on
                // "CIR1" with axis "X" gives "FCF1.CIR1.X2". Axis "DRF" and any unlisted axis both
                // produce ".TP", as in "FCF1.CIR1.TP2", or "FCF1.CIR1.TP" without an index.
                case "POSITION":
                    switch (dimensionCmdElement.Axis)
                    {
                        case "X":
                            pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".X" + (bonusIndex > 0 ? bonusIndex.ToString() : "");
                            break;
                        case "Y":
                            pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".Y" + (bonusIndex > 0 ? bonusIndex.ToString() : "");
                            break;
                        case "Z":
                            pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".Z" + (bonusIndex > 0 ? bonusIndex.ToString() : "");
                            break;
                        case "D":
                            pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".D" + (bonusIndex > 0 ? bonusIndex.ToString() : "");
                            break;
                        case "PR":
                            pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".PR" + (bonusIndex > 0 ? bonusIndex.ToString() : "");
                            break;
                        case "PA":
                            pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".PA" + (bonusIndex > 0 ? bonusIndex.ToString() : "");
                            break;
                        case "DRF":
                            pcdId = $"{dimId}.{dimensionCmdElement.FeatureID}.TP{(bonusIndex > 0 ? bonusIndex.ToString() : "")}";
                            break;

                        default:
                            pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".TP" + (bonusIndex > 0 ? bonusIndex.ToString() : "");
                            break;
                    }

                    break;
                case "DISTANCE":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".DISTANCE";
                    break;
                case "FLATNESS":
                    // Flatness puts the index back in brackets before the feature: "FCF1(2)" on
                    // "PLN1" gives "FCF1(2).PLN1.FLATNESS", and without an index
                    // "FCF1.PLN1.FLATNESS".
                    pcdId = $"{dimId}{(bonusIndex > 0 ? $"({bonusIndex})" : "")}.{dimensionCmdElement.FeatureID}.FLATNESS";
                    break;
                case "SYMMETRY":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".SYMMETRY";
                    break;
                case "ANGLE":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".ANGLE";
                    break;
                case "KEYIN":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".KEYIN";
                    break;
                case "COAXIALITY":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".COAXIALITY";
                    break;
                case "ANGULARITY":
                    // Same rule as parallelism: axis "D" gives ".D" plus the index, while other
                    // axes give the symbol name and drop the index.
                    if (dimensionCmdElement.Axis == "D")
                    {
                        pcdId = $"{dimId}.{dimensionCmdElement.FeatureID}.D{(bonusIndex > 0 ? bonusIndex.ToString() : "")}";
                    }
                    else
                    {
                        pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".ANGULARITY";
                    }

                    break;
                case "CYLINDRICITY":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".CYLINDRICITY";
                    break;
                case "STRAIGHTNESS":
                    // Axis "D" follows the parallelism rule; for other axes straightness keeps the
                    // bracketed index like flatness, so "FCF1(3)" on "LIN1" gives
                    // "FCF1(3).LIN1.STRAIGHTNESS".
                    if (dimensionCmdElement.Axis == "D")
                    {
                        pcdId = $"{dimId}.{dimensionCmdElement.FeatureID}.D{(bonusIndex > 0 ? bonusIndex.ToString() : "")}";
                    }
                    else
                    {
                        pcdId = dimId + (bonusIndex > 0 ? $"({bonusIndex})" : "") + "." + dimensionCmdElement.FeatureID + ".STRAIGHTNESS";
                    }

                    break;
                case "TOTAL RUNOUT":
                    // The space becomes an underscore, giving ".TOTAL_RUNOUT", while "CIRCULAR
                    // RUNOUT" below shortens to ".RUNOUT".
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".TOTAL_RUNOUT";
                    break;
                case "CONCENTRICITY":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".CONCENTRICITY";
                    break;
                case "CIRCULAR RUNOUT":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".RUNOUT";
                    break;
                case "ROUNDNESS":
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".ROUNDNESS";
                    break;
                case "PERPENDICULARITY":
                    if (dimensionCmdElement.Axis == "D")
                    {
                        pcdId = $"{dimId}.{dimensionCmdElement.FeatureID}.D{(bonusIndex > 0 ? bonusIndex.ToString() : "")}";
                    }
                    else
                    {
                        pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".PERPENDICULARITY";
                    }

                    break;
                case "PROFILE OF SURFACE":
                    // Profile symbols append the index straight to the suffix: "FCF1(2)" on
                    // "SURF1" gives "FCF1.SURF1.PROFILE_SURFACE2", and the line profile below
                    // gives "FCF1.LIN1.PROFILE_LINE2".
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".PROFILE_SURFACE" + (bonusIndex > 0 ? bonusIndex.ToString() : "");
                    break;
                case "PROFILE OF LINE":
                    pcdId = $"{dimId}.{dimensionCmdElement.FeatureID}.PROFILE_LINE{(bonusIndex > 0 ? bonusIndex.ToString() : "")}";
                    break;

                default:
                    // An unlisted symbol still gets an identifier; it only reaches a
                    // characteristic if a template carries the same ".UNKNOWN" name.
                    pcdId = dimId + "." + dimensionCmdElement.FeatureID + ".UNKNOWN";
                    break;
            }
            return pcdId;
        }
        
        /// <summary>
        /// Header values are copied into part keys only where the key field is configured as
        /// PCD_HEADER or RENVATEC. Search must return an entry for K1001, K1002, K1004 and K1997, or the
        /// call throws and ends the export.
        /// </summary>
        private void updateDataByPcdHeader(PcdmisDataStructure.PartDataElement pcdHeader)
        {
            if (this.KeyFieldSettings.Search("K1001").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_HEADER.ToString())
            {
                // A null or empty serial number becomes "0" rather than an empty key.
                PartData.K1001 = !String.IsNullOrEmpty(pcdHeader.SerialNumber) ? pcdHeader.SerialNumber : "0";
            }
            if (this.KeyFieldSettings.Search("K1002").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_HEADER.ToString())
            {
                // A null or empty part name becomes "N/A".
                PartData.K1002 = !String.IsNullOrEmpty(pcdHeader.PartName) ? pcdHeader.PartName : "N/A";
            }
            else if (this.KeyFieldSettings.Search("K1002").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.RENVATEC.ToString())
            {
                // In RENVATEC mode, K1002 holds the GUID in braces. A missing GUID is replaced with the
                // all-zero GUID in braces, but K1997 below is left empty in that case.
                PartData.K1002 = !String.IsNullOrEmpty(pcdHeader.GUID) ? "{" + pcdHeader.GUID + "}" : "{" + Guid.Empty.ToString() + "}";
            }
            if (this.KeyFieldSettings.Search("K1004").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_HEADER.ToString())
            {
                // Copied as given, with no substitute for a null or empty revision number.
                PartData.K1004 = pcdHeader.RevisionNumber;
            }
            // K1997 is checked on its own, independently of how K1002 is configured, so either key
            // can take the GUID without the other.
            if (this.KeyFieldSettings.Search("K1997").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.RENVATEC.ToString())
            {
                if (!String.IsNullOrEmpty(pcdHeader.GUID))
                {
                    PartData.K1997 = "{" + pcdHeader.GUID + "}";
                }
                else
                {
                    PartData.K1997 = "";
                }
            }
           
        }

        /// <summary>
        /// Handles one trace field by name: "FileName" sets the FileName property, part keys go to
        /// PartData, and characteristic or value keys go to element 0 of the list, but only when
        /// the key has an entry whose WhereFrom is TRACE.
        /// </summary>
        private void updateDataByTraceFieldCommand(PcdmisDataStructure.TraceFieldCommandElement traceFieldCmd)
        {
            string keyName = traceFieldCmd.Name;
            string value = traceFieldCmd.Value;

            // Case-insensitive ordinal comparison, so "FILENAME" and "filename" also count; the
            // early return keeps this field out of the key handling below.
            if (String.Compare(keyName, "FileName", StringComparison.OrdinalIgnoreCase) == 0)
            {
                this.FileName = value;
                return;
            }
            // Names without a K0, K1, K2, K5 or K8 prefix are ignored without error.
            if (isPartKey(keyName) || isCharacteristicKey(keyName) || isValueKey(keyName))
            {
                QdasObject.classKeyField keyField = this.KeyFieldSettings.Search(keyName);
                // A trace name with no key-field entry is skipped here, unlike the dimension and
                // header lookups, which read WhereFrom without a null check.
                if (keyField != null && keyField.WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.TRACE.ToString())
                {
                    if (isPartKey(keyName))
                    {
                        // The key name doubles as the property name, so "K1001" is passed to
                        // SetPropertyValue as is, with the trace text as its value.
                        PartData.SetPropertyValue(keyName, value);

                    }
                    if (isCharacteristicKey(keyName) || isValueKey(keyName))
                    {
                        // Only element 0 receives these keys, so a trace value such as K2002 does
                        // not reach the other characteristics; element 0 is also the one the reset
                        // loop leaves untouched.
                        CharacteristicDataList[0].SetPropertyValue(keyName, value);
                    }
                }
            }

        }

        /// <summary>
        /// Copies a staged record into the template characteristic found under the same PcdId; when
        /// MatchcodeChecken returns false for the id, the template list is left unchanged.
        /// </summary>
        private void updateDataToCharacteristicDataList(QdasObject.classCharacteristicData characterisricData)
        {
            if (!CharacteristicDataList.MatchcodeChecken(characterisricData.PcdId))
            {
                return;
            }

            // The index from SearchForItem is used directly for every write below.
            Int32 index = CharacteristicDataList.SearchForItem(characterisricData.PcdId);
            // Marks the characteristic as reached by this run, after the reset loop set it to
            // false.
            CharacteristicDataList[index].Executed = true;
            // The four run fields are copied unconditionally, so a null K0060 from a dimension
            // without bonus overwrites the template's value.
            CharacteristicDataList[index].K0001 = characterisricData.K0001;
            CharacteristicDataList[index].K0002 = characterisricData.K0002;
            CharacteristicDataList[index].K0004 = characterisricData.K0004;
            CharacteristicDataList[index].K0060 = characterisricData.K0060;
            // Limits use the same PCD_DIM checks as the staging code, so a limit is copied exactly
            // when it was computed there; under any other source the template value stays.
            if (KeyFieldSettings.Search("K2101").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
            {
                CharacteristicDataList[index].K2101 = characterisricData.K2101;
            }
            if (KeyFieldSettings.Search("K2110").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
            {
                CharacteristicDataList[index].K2110 = characterisricData.K2110;
            }
            if (KeyFieldSettings.Search("K2111").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
            {
                CharacteristicDataList[index].K2111 = characterisricData.K2111;
            }
            if (KeyFieldSettings.Search("K2112").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
            {
                CharacteristicDataList[index].K2112 = characterisricData.K2112;
            }
            if (KeyFieldSettings.Search("K2113").WhereFrom == QdasObject.classKeyField.EnumWhereFromValues.PCD_DIM.ToString())
            {
                CharacteristicDataList[index].K2113 = characterisricData.K2113;
            }
        }
    }
}

/*
 * Turns a statistics XML file from a measurement run into a serialized classQdasData file. Create
 * loads the key-field configuration, interface settings, catalog and key configuration, then lets
 * readStatisticsData fill one part record and a list of characteristic records. It reorders that
 * list with QdasExportService and writes everything to the destination path. readStatisticsData
 * walks the command list twice: first to fill part keys from the header and from trace fields,
 * then to turn globals, trace fields and dimension commands into characteristics. The switch
 * helpers below derive, from each dimension command's type, axis and GDT symbol, its identifiers,
 * characteristic type, command type and the numbers used to pick entries from culture-specific
 * predefined-value files. The fields currentPrecision, currentTemperatureUnit and lastUid are
 * shared state that the second pass updates and the helpers read, so results depend on which
 * globals command and which characteristic came before.
 */
using System;
using System.Linq;

using PcdQdas_ObjectLibrary;

using BriveLix.PcdmisDataStructure;

using System.Reflection;

using System.Resources;

using System.IO;

namespace BriveLix
{
    /// <summary>
    /// Holds the five paths and the culture needed for an export, plus running state used while a
    /// statistics file is read. One instance can run Create more than once. Its private fields are
    /// not reset between runs, so the next run starts with the precision, temperature unit and last
    /// UID left at the end of the previous one, until a globals command or a new characteristic
    /// replaces them.
    /// </summary>
    public class QdasDataCreator
    {
        /// <summary>
        /// Number of decimals formatDoubleAsString uses for tolerances, nominals and derived
        /// limits, also written to K2022 and used for K2404. It is 3 until a globals command in the
        /// statistics data sets it. A dimension that comes before any globals command is formatted
        /// with 3 decimals, or with whatever an earlier run left here.
        /// </summary>
        private int currentPrecision = 3;
        /// <summary>
        /// Temperature unit from the latest globals command. getK2009Value reads it to choose
        /// between 250 and 251 for temperature dimensions. Before any globals command has been read
        /// it holds the enum's default value.
        /// </summary>
        private TemperatureUnitEnum currentTemperatureUnit;
        /// <summary>
        /// UID of the characteristic added most recently. Each characteristic built from a command
        /// stores this value as LastUID before the field moves on, so it points to the UID of the
        /// entry added before it. It is null for the first characteristic of the first run.
        /// </summary>
        private string lastUid;

        /// <summary>
        /// Path of the key-field configuration. Create deserializes both the key-field collection
        /// and a classKeyConfigFile from it, and readStatisticsData loads the key fields from it a
        /// second time through its parameter.
        /// </summary>
        public string QdasConfigurationFile { get; set; }
        /// <summary>
        /// Path handed to the classCatalogFile constructor in Create; nothing else in this class
        /// reads it.
        /// </summary>
        public string QdasCatalogFile { get; set; }
        /// <summary>
        /// Path of the interface settings. It is read in Create for the output object, and again in
        /// readStatisticsData for the profile classes, the true position grouping flag and the axis
        /// tolerance flag.
        /// </summary>
        public string QdasInterfaceSettingsFile { get; set; }
        /// <summary>
        /// Folder holding the predefined-value files that readStatisticsData opens by the pattern
        /// key name, dot, culture, dot xml.
        /// </summary>
        public string QdasPredefinedValueFolder { get; set; }
        public string Culture { get; set; }


        /// <summary>
        /// Only stores the arguments. No file is opened until Create runs, so paths are not checked
        /// here.
        /// </summary>
        public QdasDataCreator(string qdasConfigurationFile, string qdasCatalogFile, string qdasInterfaceSettingsFile, string qdasPredefinedValueFolder, string culture)
        {
            QdasConfigurationFile = qdasConfigurationFile;
            QdasCatalogFile = qdasCatalogFile;
            QdasInterfaceSettingsFile = qdasInterfaceSettingsFile;
            QdasPredefinedValueFolder = qdasPredefinedValueFolder;
            Culture = culture;
        }

        /// <summary>
        /// Runs the whole export for one statistics file: load settings, build part and
        /// characteristic data, reorder the characteristics and serialize the result to
        /// destinationFileName. Exceptions from the deserializers or the reading pass are not
        /// caught here. If one is thrown, the final serialization call is never reached.
        /// </summary>
        public void Create(string statisticsXmlFile, string destinationFileName)
        {
            // These four settings objects go only into the output object. readStatisticsData loads
            // its own key fields and interface settings from the same paths.
            CollectionKeyFields keyFieldSettings = CollectionKeyFields.XmlDeserializeKeyFields(QdasConfigurationFile);
            classQdasInterfaceSettings interfaceSettings = classQdasInterfaceSettings.XmlDeserializeInterfaceSettings(QdasInterfaceSettingsFile);
            classCatalogFile qdasCatalogFile = new classCatalogFile(QdasCatalogFile);
            // classKeyConfigFile is built from the same configuration path as the key-field
            // collection above.
            classKeyConfigFile qdasConfigFile = new classKeyConfigFile(QdasConfigurationFile);

            // Empty containers that readStatisticsData fills through its ref parameters. It clears
            // the characteristic list itself before adding to it.
            classPartData partData = new classPartData();
            CollectionCharacteristicsData characteristicDataList = new CollectionCharacteristicsData();

            // Afterwards the list starts with the dummy entry at index 0, followed by the
            // characteristics in command order, including the extra .MAX and .MIN entries for
            // profiles.
            readStatisticsData(statisticsXmlFile, QdasConfigurationFile, QdasPredefinedValueFolder, Culture, ref partData, ref characteristicDataList);

            // Express the characteristic list data in tp group rearrangement.

            var resequencedCharacteristicDataList = QdasExportService.ResequenceCharacteristicDataListForTpGrouping(characteristicDataList);

            // The study type and the four Current counters are fixed: every export from this class
            // is a standard production study with operator, part, reference measurement and trial
            // all at 0.
            classQdasData qdasData = new classQdasData()
            {
                PartData = partData,
                CharacteristicsData = resequencedCharacteristicDataList,
                KeyFieldSettings = keyFieldSettings,
                CatalogFile = qdasCatalogFile,
                InterfaceSettings = interfaceSettings,
                KeyConfigFile = qdasConfigFile,
                StudyType = classStudy.EnumStudyTypes.StandardProduction,
                CurrentOperator = 0,
                CurrentPart = 0,
                CurrentRefMeas = 0,
                CurrentTrial = 0
            };

            // The only write of the run. The destination file is produced only when all the steps
            // above completed without throwing.
            qdasData.XMLSerializeQdasData(destinationFileName);
        }



        /// <summary>
        /// True when the key name starts with "K1", compared ordinally so the current culture
        /// cannot change the match. "K1001" passes and "K2001" does not. A null name throws,
        /// because IndexOf is called on it.
        /// </summary>
        private bool isPartKey(string keyName)
        {
            return keyName.IndexOf("K1", StringComparison.Ordinal) == 0;
        }

        /// <summary>
        /// True for names starting with "K2", "K5" or "K8", the prefixes
        /// updateCharacteristicDataDueToTraceFieldCommand accepts. "K8500" passes and "K1001" does
        /// not.
        /// </summary>
        private bool isCharacteristicKey(string keyName)
        {
            return keyName.IndexOf("K2", StringComparison.Ordinal) == 0 || keyName.IndexOf("K5", StringComparison.Ordinal) == 0 || keyName.IndexOf("K8", StringComparison.Ordinal) == 0;
        }

        /// <summary>
        /// Copies header values into the part keys whose configured source matches. Each key is
        /// looked up by name and its WhereFrom string is compared with an enum name turned into
        /// text, so a key is filled only when its source is exactly that value. An empty or null
        /// header value leaves the part property as it was. The Search results here are
        /// dereferenced without the null check that the trace-field handler makes.
        /// </summary>
        private void updatePartData(CollectionKeyFields keyFieldSettings, string miniRoutineName, PartDataElement pcdData, ref classPartData partData)
        {
            // K1001 takes the serial number only when its source is PCD_HEADER.
            if (keyFieldSettings.Search("K1001").WhereFrom == classKeyField.EnumWhereFromValues.PCD_HEADER.ToString())
            {
                if (!string.IsNullOrEmpty(pcdData.SerialNumber))
                {
                    partData.K1001 = pcdData.SerialNumber;
                }
            }

            // K1002 has two possible sources: PCD_HEADER takes the part name, RENVATEC takes the
            // braced GUID. Any other source leaves K1002 untouched.
            if (keyFieldSettings.Search("K1002").WhereFrom == classKeyField.EnumWhereFromValues.PCD_HEADER.ToString())
            {
                if (!string.IsNullOrEmpty(pcdData.PartName))
                {
                    partData.K1002 = pcdData.PartName;
                }
            }
            else if (keyFieldSettings.Search("K1002").WhereFrom == classKeyField.EnumWhereFromValues.RENVATEC.ToString())
            {
                // With RENVATEC as the source, K1002 takes the GUID in braces, for example "ABC"
                // becomes "{ABC}". The header part name is then ignored.
                if (!string.IsNullOrEmpty(pcdData.GUID))
                {
                    partData.K1002 = "{" + pcdData.GUID + "}";
                }
            }

            if (keyFieldSettings.Search("K1004").WhereFrom == classKeyField.EnumWhereFromValues.PCD_HEADER.ToString())
            {
                if (!string.IsNullOrEmpty(pcdData.RevisionNumber))
                {
                    partData.K1004 = pcdData.RevisionNumber;
                }
            }

            // K1232 and K1802 accept either PCD_HEADER or QDAS_CFG as their source, and in both
            // cases take their value from the header object.
            if (keyFieldSettings.Search("K1232").WhereFrom == classKeyField.EnumWhereFromValues.PCD_HEADER.ToString()
                                                                    ||
                keyFieldSettings.Search("K1232").WhereFrom == classKeyField.EnumWhereFromValues.QDAS_CFG.ToString())
            {
                if (!string.IsNullOrEmpty(pcdData.Version))
                {
                    partData.K1232 = pcdData.Version;
                }
            }

            if (keyFieldSettings.Search("K1802").WhereFrom == classKeyField.EnumWhereFromValues.PCD_HEADER.ToString()
                                                               ||
                keyFieldSettings.Search("K1802").WhereFrom == classKeyField.EnumWhereFromValues.QDAS_CFG.ToString())
            {
                if (!string.IsNullOrEmpty(pcdData.MeasurementRoutine))
                {
                    partData.K1802 = pcdData.MeasurementRoutine;
                }
            }

            // K1892 comes from the mini routine name of the transaction rather than from the
            // header object, and only when its source is QDAS_CFG.
            if (keyFieldSettings.Search("K1892").WhereFrom == classKeyField.EnumWhereFromValues.QDAS_CFG.ToString())
            {
                if (!string.IsNullOrEmpty(miniRoutineName))
                {
                    partData.K1892 = miniRoutineName;
                }
            }

            // K1997 uses the same braced GUID as the RENVATEC form of K1002, so both can carry the same
            // text.
            if (keyFieldSettings.Search("K1997").WhereFrom == classKeyField.EnumWhereFromValues.RENVATEC.ToString())
            {
                if (!string.IsNullOrEmpty(pcdData.GUID))
                {
                    partData.K1997 = "{" + pcdData.GUID + "}";
                }
            }
        }

        /// <summary>
        /// Applies one trace field to the part record. It does nothing unless the name is a K1 key
        /// that exists in the configuration, has Status on and has TRACE as its source. A value
        /// that is empty after trimming is ignored. An accepted value is stored untrimmed, so " 12
        /// " stays " 12 ". The trace field name is used directly as the property name for
        /// SetPropertyValue.
        /// </summary>
        private void updatePartDataDueToTraceFieldCommand(CollectionKeyFields keyFieldSettings, TraceFieldCommandElement traceFieldCmd, ref classPartData partData)
        {
            string keyName = traceFieldCmd.Name;
            string traceFieldValue = traceFieldCmd.Value;
            // readStatisticsData calls this method for every trace field, so trace fields for
            // characteristic keys reach it too and stop here.
            if (!isPartKey(keyName))
            {
                return;
            }
            classKeyField keySetting = keyFieldSettings.Search(keyName);
            if (keySetting != null)
            {
                // Status must be on and the source must be TRACE. A key whose source is the header
                // is therefore not overwritten by a trace field with the same name.
                if (keySetting.Status)
                {
                    if (keySetting.WhereFrom == classKeyField.EnumWhereFromValues.TRACE.ToString())
                    {
                        // Trim is called on the value itself, so a trace field with a null value
                        // throws here once its key has passed the checks above.
                        if (!string.IsNullOrEmpty(traceFieldValue.Trim()))
                        {
                            partData.SetPropertyValue(keyName, traceFieldValue);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Maps the axis text of a dimension command to a characteristic type. Matching is exact
        /// and case sensitive, and several axes share a type: "D" and "DF" both give ID, "TP" and
        /// "DRF" both give TP. Axis "M" defers to the dimension type. Any unlisted axis, lowercase
        /// or null included, yields _M.
        /// </summary>
        private CharacteristicTypeEnum createCharacteristicType(DimensionCommandElement dimensionCmdElement)
        {
            CharacteristicTypeEnum characteristicType;

            switch (dimensionCmdElement.Axis)
            {
                case "X":
                    characteristicType = CharacteristicTypeEnum.LX;
                    break;

                case "Y":
                    characteristicType = CharacteristicTypeEnum.LY;
                    break;

                case "Z":
                    characteristicType = CharacteristicTypeEnum.LZ;
                    break;

                case "D":
                    characteristicType = CharacteristicTypeEnum.ID;
                    break;

                case "DF":
                    characteristicType = CharacteristicTypeEnum.ID;
                    break;

                case "R":
                    characteristicType = CharacteristicTypeEnum.RA;
                    break;

                case "PR":
                    characteristicType = CharacteristicTypeEnum.RA;
                    break;

                case "A":
                    characteristicType = CharacteristicTypeEnum.AD;
                    break;

                case "PA":
                    characteristicType = CharacteristicTypeEnum.AD;
                    break;

                case "RN":
                    characteristicType = CharacteristicTypeEnum.RD;
                    break;

                case "FL":
                    characteristicType = CharacteristicTypeEnum.FL;
                    break;

                case "ST":
                    characteristicType = CharacteristicTypeEnum.ST;
                    break;

                // DRF, the axis carried by a geotol true position head, gets the same TP type as
                // the TP axis itself.
                case "TP":
                case "DRF":
                    characteristicType = CharacteristicTypeEnum.TP;
                    break;

                // Only the "M" axis looks further: into the dimension type, and for feature
                // control frames and geotol commands on into the GDT symbol.
                case "M":
                    characteristicType = createCharacteristicTypeByType(dimensionCmdElement);
                    break;

                default:
                    characteristicType = CharacteristicTypeEnum._M;
                    break;
            }

            return characteristicType;
        }

        /// <summary>
        /// Second step of the type mapping, reached only from the "M" axis case. It picks the
        /// characteristic type from the dimension type, so DIMENSION_PARALLELISM gives PA. Feature
        /// control frames and both geotol kinds go on to the GDT symbol, and unlisted types yield
        /// _M.
        /// </summary>
        private CharacteristicTypeEnum createCharacteristicTypeByType(DimensionCommandElement dimensionCmdElement)
        {
            CharacteristicTypeEnum characteristicType;

            switch (dimensionCmdElement.DimensionType)
            {
                case DimensionTypeEnum.DIMENSION_2D_ANGLE:
                    characteristicType = CharacteristicTypeEnum.AD;
                    break;

                case DimensionTypeEnum.DIMENSION_3D_ANGLE:
                    characteristicType = CharacteristicTypeEnum.AD;
                    break;

                case DimensionTypeEnum.DIMENSION_ANGULARITY:
                    characteristicType = CharacteristicTypeEnum.AN;
                    break;

                case DimensionTypeEnum.DIMENSION_CIRCULAR_RUNOUT:
                    characteristicType = CharacteristicTypeEnum.RO;
                    break;

                case DimensionTypeEnum.DIMENSION_COAXIALITY:
                    characteristicType = CharacteristicTypeEnum.CO;
                    break;

                case DimensionTypeEnum.DIMENSION_CONCENTRICITY:
                    characteristicType = CharacteristicTypeEnum.CO;
                    break;

                case DimensionTypeEnum.DIMENSION_CYLINDRICITY:
                    characteristicType = CharacteristicTypeEnum.CY;
                    break;

                case DimensionTypeEnum.DIMENSION_FLATNESS:
                    characteristicType = CharacteristicTypeEnum.FL;
                    break;

                case DimensionTypeEnum.DIMENSION_PARALLELISM:
                    characteristicType = CharacteristicTypeEnum.PA;
                    break;

                case DimensionTypeEnum.DIMENSION_PERPENDICULARITY:
                    characteristicType = CharacteristicTypeEnum.PE;
                    break;

                case DimensionTypeEnum.DIMENSION_PROFILE:
                    characteristicType = CharacteristicTypeEnum.PS;
                    break;

                case DimensionTypeEnum.DIMENSION_PROFILE_LINE:
                    characteristicType = CharacteristicTypeEnum.PL;
                    break;

                case DimensionTypeEnum.DIMENSION_ROUNDNESS:
                    characteristicType = CharacteristicTypeEnum.RD;
                    break;

                case DimensionTypeEnum.DIMENSION_STRAIGHTNESS:
                    characteristicType = CharacteristicTypeEnum.ST;
                    break;

                case DimensionTypeEnum.DIMENSION_SYMMETRY:
                    characteristicType = CharacteristicTypeEnum.SY;
                    break;

                case DimensionTypeEnum.DIMENSION_TOTAL_RUNOUT:
                    characteristicType = CharacteristicTypeEnum.TR;
                    break;

                // The three frame-style command types share the symbol lookup, so their type
                // depends on GDT_SYMBOL rather than on DimensionType.
                case DimensionTypeEnum.FEATURE_CONTROL_FRAME:
                    characteristicType = createCharacteristicTypeByGDTSymbol(dimensionCmdElement);
                    break;

                case DimensionTypeEnum.ASME_GEOTOL: // ASME fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    characteristicType = createCharacteristicTypeByGDTSymbol(dimensionCmdElement);
                    break;

                case DimensionTypeEnum.ISO_GEOTOL: // ISO fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    characteristicType = createCharacteristicTypeByGDTSymbol(dimensionCmdElement);
                    break;

                // Both gauge-type commands are typed WI.
                case DimensionTypeEnum.THICKNESS_GAGE:
                    characteristicType = CharacteristicTypeEnum.WI;
                    break;

                case DimensionTypeEnum.GAGE_FEATURE:
                    characteristicType = CharacteristicTypeEnum.WI;
                    break;

                case DimensionTypeEnum.SECTION_2DRADIUS:
                    characteristicType = CharacteristicTypeEnum.RA;
                    break;

                // Plain location types such as DIMENSION_X_LOCATION land here when their axis is
                // "M".
                default:
                    characteristicType = CharacteristicTypeEnum._M;
                    break;
            }

            return characteristicType;
        }

        /// <summary>
        /// Last step of the type mapping, keyed on GDT_SYMBOL. The symbol is compared as stored,
        /// without the upper-casing that createFCFPcdId applies, so "flatness" in lower case gives
        /// _M here. The result starts as _M, and the LOCATION, POSITION and DISTANCE cases leave it
        /// unchanged, so they end up the same as the default case.
        /// </summary>
        private CharacteristicTypeEnum createCharacteristicTypeByGDTSymbol(DimensionCommandElement dimensionCmdElement)
        {
            CharacteristicTypeEnum characteristicType = CharacteristicTypeEnum._M;

            switch (dimensionCmdElement.GDT_SYMBOL)
            {
                case "CIRCULARITY":
                    characteristicType = CharacteristicTypeEnum.RD;
                    break;

                case "ANGLE":
                    characteristicType = CharacteristicTypeEnum.AD;
                    break;

                case "CONCENTRICITY":
                    characteristicType = CharacteristicTypeEnum.CO;
                    break;

                case "COAXIALITY":
                    characteristicType = CharacteristicTypeEnum.CO;
                    break;

                case "ROUNDNESS":
                    characteristicType = CharacteristicTypeEnum.RD;
                    break;

                case "CYLINDRICITY":
                    characteristicType = CharacteristicTypeEnum.CY;
                    break;

                case "STRAIGHTNESS":
                    characteristicType = CharacteristicTypeEnum.ST;
                    break;

                case "FLATNESS":
                    characteristicType = CharacteristicTypeEnum.FL;
                    break;

                case "PERPENDICULARITY":
                    characteristicType = CharacteristicTypeEnum.PE;
                    break;

                case "PARALLELISM":
                    characteristicType = CharacteristicTypeEnum.PA;
                    break;

                case "TOTAL RUNOUT":
                    characteristicType = CharacteristicTypeEnum.TR;
                    break;

                case "CIRCULAR RUNOUT":
                    characteristicType = CharacteristicTypeEnum.RO;
                    break;

                case "PROFILE OF SURFACE":
                    characteristicType = CharacteristicTypeEnum.PS;
                    break;

                case "PROFILE OF LINE":
                    characteristicType = CharacteristicTypeEnum.PL;
                    break;

                case "ANGULARITY":
                    characteristicType = CharacteristicTypeEnum.AN;
                    break;

                case "SYMMETRY":
                    characteristicType = CharacteristicTypeEnum.SY;
                    break;

                // KEYIN sets _M explicitly, the same value the unmatched symbols end with.
                case "KEYIN":
                    characteristicType = CharacteristicTypeEnum._M;
                    break;

                // These three cases break without assigning, so the _M set at the top is returned.
                case "LOCATION":
                    break;

                case "POSITION":
                    break;

                case "DISTANCE":
                    break;

                default:
                    characteristicType = CharacteristicTypeEnum._M;
                    break;
            }

            return characteristicType;
        }

        /// <summary>
        /// Builds the identifier stored as PcdId, K2002 and K2991: the dimension ID, a dot and a
        /// suffix chosen by dimension type, so DIMENSION_X_LOCATION with ID "DIM1" gives "DIM1.X".
        /// Plain and TRUE location types share suffixes; DIMENSION_TRUE_X_LOCATION also gives ".X",
        /// so the suffix alone does not tell them apart. Blade-type dimensions use their enum name
        /// as the suffix. Size and geotol commands add the feature ID. Unlisted types fall back to
        /// ID plus axis.
        /// </summary>
        private string createPcdId(DimensionCommandElement dimensionCmdElement)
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

                // An angle location normally ends in ".A". The half-angle axis "A/2" replaces
                // that, so ID "ANG1" with axis "A/2" gives "ANG1.A/2".
                case DimensionTypeEnum.DIMENSION_A_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".A";
                    if (dimensionCmdElement.Axis == "A/2")
                    {
                        pcdId = dimensionCmdElement.DimensionID + ".A/2";
                    }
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

                // The true diameter location gets ".TP" whatever its axis is.
                case DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION:
                    pcdId = dimensionCmdElement.DimensionID + ".TP";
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

                // Feature control frames build their ID in createFCFPcdId, which also strips a
                // trailing "(n)" from the ID and uses the GDT symbol.
                case DimensionTypeEnum.FEATURE_CONTROL_FRAME:
                    pcdId = createFCFPcdId(dimensionCmdElement);
                    break;

                // Size commands include the feature: ID "SZ1", feature "CYL1" and axis "D" give
                // "SZ1.CYL1.D".
                case DimensionTypeEnum.ISO_SIZE_COMMAND:
                    pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + dimensionCmdElement.Axis;
                    break;

                case DimensionTypeEnum.ASME_SIZE_COMMAND:
                    pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + dimensionCmdElement.Axis;
                    break;

                // Geotol IDs are ID, feature and axis, with "DRF" renamed to "TP", plus the
                // segment name when it is set and does not start with "SEG=". "FCF1", "CIR1" and
                // "DRF" with segment "S2" give "FCF1.CIR1.TP.S2"; with segment "SEG=1" they give
                // "FCF1.CIR1.TP". The ISO case below does the same.
                case DimensionTypeEnum.ASME_GEOTOL: // ASME fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    {
                        string curAxis = dimensionCmdElement.Axis == "DRF" ? "TP" : dimensionCmdElement.Axis;

                        pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + curAxis;

                        // StartsWith here uses the current culture's comparison rules, as the
                        // overload without a comparison argument does.
                        if (!String.IsNullOrEmpty(dimensionCmdElement.SegName) && !dimensionCmdElement.SegName.StartsWith("SEG="))
                        {
                            pcdId += "." + dimensionCmdElement.SegName;
                        }
                    }
                    break;

                case DimensionTypeEnum.ISO_GEOTOL: // ISO fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    {
                        string curAxis = dimensionCmdElement.Axis == "DRF" ? "TP" : dimensionCmdElement.Axis;

                        pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + curAxis;

                        if (!String.IsNullOrEmpty(dimensionCmdElement.SegName) && !dimensionCmdElement.SegName.StartsWith("SEG="))
                        {
                            pcdId += "." + dimensionCmdElement.SegName;
                        }
                    }
                    break;

                // From here on each blade-type dimension uses its enum name as the suffix, so
                // BOW_X with ID "DIM1" gives "DIM1.BOW_X".
                case DimensionTypeEnum.BOW_X:
                    pcdId = dimensionCmdElement.DimensionID + ".BOW_X";
                    break;

                case DimensionTypeEnum.BOW_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".BOW_Y";
                    break;

                case DimensionTypeEnum.BOW_Z:
                    pcdId = dimensionCmdElement.DimensionID + ".BOW_Z";
                    break;

                case DimensionTypeEnum.LE_CONT:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_CONT";
                    break;

                case DimensionTypeEnum.LE_CONT2:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_CONT2";
                    break;

                case DimensionTypeEnum.TE_CONT:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_CONT";
                    break;

                case DimensionTypeEnum.TE_CONT2:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_CONT2";
                    break;

                case DimensionTypeEnum.CV_CONT:
                    pcdId = dimensionCmdElement.DimensionID + ".CV_CONT";
                    break;

                case DimensionTypeEnum.CC_CONT:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_CONT";
                    break;

                case DimensionTypeEnum.LE_THCK:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK";
                    break;

                case DimensionTypeEnum.LE_THCK2:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK2";
                    break;

                case DimensionTypeEnum.LE_THCK3:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK3";
                    break;

                case DimensionTypeEnum.LE_THCK4:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK4";
                    break;

                case DimensionTypeEnum.LE_THCK5:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK5";
                    break;

                case DimensionTypeEnum.LE_THCK6:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK6";
                    break;

                case DimensionTypeEnum.LE_THCK7:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK7";
                    break;

                case DimensionTypeEnum.LE_THCK8:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK8";
                    break;

                case DimensionTypeEnum.LE_THCK9:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK9";
                    break;

                case DimensionTypeEnum.LE_THCK10:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_THCK10";
                    break;

                case DimensionTypeEnum.TE_THCK:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK";
                    break;

                case DimensionTypeEnum.TE_THCK2:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK2";
                    break;

                case DimensionTypeEnum.TE_THCK3:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK3";
                    break;

                case DimensionTypeEnum.TE_THCK4:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK4";
                    break;

                case DimensionTypeEnum.TE_THCK5:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK5";
                    break;

                case DimensionTypeEnum.TE_THCK6:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK6";
                    break;

                case DimensionTypeEnum.TE_THCK7:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK7";
                    break;

                case DimensionTypeEnum.TE_THCK8:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK8";
                    break;

                case DimensionTypeEnum.TE_THCK9:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK9";
                    break;

                case DimensionTypeEnum.TE_THCK10:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_THCK10";
                    break;

                case DimensionTypeEnum.MAX_THCK:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_THCK";
                    break;

                case DimensionTypeEnum.MAX_THCK2:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_THCK2";
                    break;

                case DimensionTypeEnum.CHORD_LENGTH:
                    pcdId = dimensionCmdElement.DimensionID + ".CHORD_LENGTH";
                    break;

                case DimensionTypeEnum.CHORD_ANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".CHORD_ANGLE";
                    break;

                case DimensionTypeEnum.RELCHDANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".RELCHDANGLE";
                    break;

                case DimensionTypeEnum.ADJCHDANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJCHDANGLE";
                    break;

                case DimensionTypeEnum.LE_POS:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_POS";
                    break;

                case DimensionTypeEnum.LE_POS2:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_POS2";
                    break;

                case DimensionTypeEnum.TE_POS:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_POS";
                    break;

                case DimensionTypeEnum.TE_POS2:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_POS2";
                    break;

                case DimensionTypeEnum.CC_POS:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_POS";
                    break;

                case DimensionTypeEnum.LE_RAD:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_RAD";
                    break;

                case DimensionTypeEnum.TE_RAD:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_RAD";
                    break;

                case DimensionTypeEnum.STACK_X:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_X";
                    break;

                case DimensionTypeEnum.STACK_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_Y";
                    break;

                case DimensionTypeEnum.STACK_Z:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_Z";
                    break;

                case DimensionTypeEnum.STACK_U:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_U";
                    break;

                case DimensionTypeEnum.STACK_V:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK_V";
                    break;

                case DimensionTypeEnum.TWIST:
                    pcdId = dimensionCmdElement.DimensionID + ".TWIST";
                    break;

                case DimensionTypeEnum.REL_STACK_X:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_STACK_X";
                    break;

                case DimensionTypeEnum.REL_STACK_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_STACK_Y";
                    break;

                case DimensionTypeEnum.REL_STACK_Z:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_STACK_Z";
                    break;

                case DimensionTypeEnum.REL_TWIST:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_TWIST";
                    break;

                case DimensionTypeEnum.REL_TWIST2:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_TWIST2";
                    break;

                case DimensionTypeEnum.LE_ANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_ANGLE";
                    break;

                case DimensionTypeEnum.TE_ANGLE:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_ANGLE";
                    break;

                case DimensionTypeEnum.MIN_FORM:
                    pcdId = dimensionCmdElement.DimensionID + ".MIN_FORM";
                    break;

                case DimensionTypeEnum.MAX_FORM:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_FORM";
                    break;

                case DimensionTypeEnum.CV_MIN:
                    pcdId = dimensionCmdElement.DimensionID + ".CV_MIN";
                    break;

                case DimensionTypeEnum.CV_MAX:
                    pcdId = dimensionCmdElement.DimensionID + ".CV_MAX";
                    break;

                case DimensionTypeEnum.CC_MIN:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_MIN";
                    break;

                case DimensionTypeEnum.CC_MAX:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_MAX";
                    break;

                case DimensionTypeEnum.LE_MIN:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_MIN";
                    break;

                case DimensionTypeEnum.LE_MAX:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_MAX";
                    break;

                case DimensionTypeEnum.TE_MIN:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_MIN";
                    break;

                case DimensionTypeEnum.TE_MAX:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_MAX";
                    break;

                case DimensionTypeEnum.NUM_OUTOFTOL:
                    pcdId = dimensionCmdElement.DimensionID + ".NUM_OUTOFTOL";
                    break;

                case DimensionTypeEnum.PERC_OUTTOL:
                    pcdId = dimensionCmdElement.DimensionID + ".PERC_OUTTOL";
                    break;

                case DimensionTypeEnum.EXTREME:
                    pcdId = dimensionCmdElement.DimensionID + ".EXTREME";
                    break;

                case DimensionTypeEnum.EXTREME2:
                    pcdId = dimensionCmdElement.DimensionID + ".EXTREME2";
                    break;

                case DimensionTypeEnum.EXTREME3:
                    pcdId = dimensionCmdElement.DimensionID + ".EXTREME3";
                    break;

                case DimensionTypeEnum.EXTREME4:
                    pcdId = dimensionCmdElement.DimensionID + ".EXTREME4";
                    break;

                case DimensionTypeEnum.ADJ_STACK_X:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_STACK_X";
                    break;

                case DimensionTypeEnum.ADJ_STACK_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_STACK_Y";
                    break;

                case DimensionTypeEnum.ADJ_STACK_T:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_STACK_T";
                    break;

                case DimensionTypeEnum.ADJ_TWIST:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_TWIST";
                    break;

                case DimensionTypeEnum.MIN_STACK:
                    pcdId = dimensionCmdElement.DimensionID + ".MIN_STACK";
                    break;

                case DimensionTypeEnum.STACK:
                    pcdId = dimensionCmdElement.DimensionID + ".STACK";
                    break;

                case DimensionTypeEnum.MIN_STACK_LE:
                    pcdId = dimensionCmdElement.DimensionID + ".MIN_STACK_LE";
                    break;

                case DimensionTypeEnum.MAX_STACK_LE:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_STACK_LE";
                    break;

                case DimensionTypeEnum.MIN_STACK_TE:
                    pcdId = dimensionCmdElement.DimensionID + ".MIN_STACK_TE";
                    break;

                case DimensionTypeEnum.MAX_STACK_TE:
                    pcdId = dimensionCmdElement.DimensionID + ".MAX_STACK_TE";
                    break;

                case DimensionTypeEnum.CENTROID_X:
                    pcdId = dimensionCmdElement.DimensionID + ".CENTROID_X";
                    break;

                case DimensionTypeEnum.CENTROID_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".CENTROID_Y";
                    break;

                case DimensionTypeEnum.CENTROID_T:
                    pcdId = dimensionCmdElement.DimensionID + ".CENTROID_T";
                    break;

                case DimensionTypeEnum.REL_CENTROID_X:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_CENTROID_X";
                    break;

                case DimensionTypeEnum.REL_CENTROID_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_CENTROID_Y";
                    break;

                case DimensionTypeEnum.REL_CENTROID_T:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_CENTROID_T";
                    break;

                case DimensionTypeEnum.ADJ_CENTROID_X:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_CENTROID_X";
                    break;

                case DimensionTypeEnum.ADJ_CENTROID_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_CENTROID_Y";
                    break;

                case DimensionTypeEnum.ADJ_CENTROID_T:
                    pcdId = dimensionCmdElement.DimensionID + ".ADJ_CENTROID_T";
                    break;

                case DimensionTypeEnum.AREA:
                    pcdId = dimensionCmdElement.DimensionID + ".AREA";
                    break;

                case DimensionTypeEnum.CV_WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".CV_WAVINESS";
                    break;

                case DimensionTypeEnum.CC_WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".CC_WAVINESS";
                    break;

                case DimensionTypeEnum.LE_WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_WAVINESS";
                    break;

                case DimensionTypeEnum.TE_WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".TE_WAVINESS";
                    break;

                case DimensionTypeEnum.WAVINESS:
                    pcdId = dimensionCmdElement.DimensionID + ".WAVINESS";
                    break;

                case DimensionTypeEnum.LE_BOW_X:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_BOW_X";
                    break;

                case DimensionTypeEnum.LE_BOW_Y:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_BOW_Y";
                    break;

                case DimensionTypeEnum.LE_BOW_U:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_BOW_U";
                    break;

                case DimensionTypeEnum.LE_BOW_V:
                    pcdId = dimensionCmdElement.DimensionID + ".LE_BOW_V";
                    break;

                case DimensionTypeEnum.CONT_ARC:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC";
                    break;

                case DimensionTypeEnum.CONT_ARC_CV:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC_CV";
                    break;

                case DimensionTypeEnum.CONT_ARC_CC:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC_CC";
                    break;

                case DimensionTypeEnum.CONT_ARC2:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC2";
                    break;

                case DimensionTypeEnum.CONT_ARC_CV2:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC_CV2";
                    break;

                case DimensionTypeEnum.CONT_ARC_CC2:
                    pcdId = dimensionCmdElement.DimensionID + ".CONT_ARC_CC2";
                    break;

                case DimensionTypeEnum.TIP_LEAN:
                    pcdId = dimensionCmdElement.DimensionID + ".TIP_LEAN";
                    break;

                case DimensionTypeEnum.BASE_LEAN:
                    pcdId = dimensionCmdElement.DimensionID + ".BASE_LEAN";
                    break;

                case DimensionTypeEnum.CUPPING:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING";
                    break;

                case DimensionTypeEnum.CUPPING2:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING2";
                    break;

                case DimensionTypeEnum.CUPPING3:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING3";
                    break;

                case DimensionTypeEnum.CUPPING4:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING4";
                    break;

                case DimensionTypeEnum.CUPPING5:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING5";
                    break;

                case DimensionTypeEnum.CUPPING6:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING6";
                    break;

                case DimensionTypeEnum.CUPPING7:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING7";
                    break;

                case DimensionTypeEnum.CUPPING8:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING8";
                    break;

                case DimensionTypeEnum.CUPPING9:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING9";
                    break;

                case DimensionTypeEnum.CUPPING10:
                    pcdId = dimensionCmdElement.DimensionID + ".CUPPING10";
                    break;

                case DimensionTypeEnum.REL_EXTREME:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_EXTREME";
                    break;

                case DimensionTypeEnum.REL_EXTREME2:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_EXTREME2";
                    break;

                case DimensionTypeEnum.REL_EXTREME3:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_EXTREME3";
                    break;

                case DimensionTypeEnum.REL_EXTREME4:
                    pcdId = dimensionCmdElement.DimensionID + ".REL_EXTREME4";
                    break;

                // Anything not listed joins ID and axis. A null axis leaves the ID with a trailing
                // dot, because string concatenation treats null as empty.
                default:
                    pcdId = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.Axis;
                    break;

            }

            return pcdId;
        }

        /// <summary>
        /// Builds the K2001 value. For plain, true, size and geotol types it gives the same text as
        /// createPcdId. Feature control frames use the short codes of createFCFK2001 instead of
        /// spelled-out symbol names. The blade-type dimensions that createPcdId lists are absent
        /// here, so they fall to the default of ID plus axis.
        /// </summary>
        private string createK2001(DimensionCommandElement dimensionCmdElement)
        {
            string k2002;

            switch (dimensionCmdElement.DimensionType)
            {
                case DimensionTypeEnum.DIMENSION_X_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".X";
                    break;

                case DimensionTypeEnum.DIMENSION_Y_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".Y";
                    break;

                case DimensionTypeEnum.DIMENSION_Z_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".Z";
                    break;

                case DimensionTypeEnum.DIMENSION_D_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".D";
                    break;

                case DimensionTypeEnum.DIMENSION_R_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".R";
                    break;

                case DimensionTypeEnum.DIMENSION_A_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".A";
                    if (dimensionCmdElement.Axis == "A/2")
                    {
                        k2002 = dimensionCmdElement.DimensionID + ".A/2";
                    }
                    break;

                case DimensionTypeEnum.DIMENSION_L_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".L";
                    break;

                case DimensionTypeEnum.DIMENSION_H_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".H";
                    break;

                case DimensionTypeEnum.DIMENSION_V_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".V";
                    break;

                case DimensionTypeEnum.DIMENSION_PR_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".PR";
                    break;

                case DimensionTypeEnum.DIMENSION_PA_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".PA";
                    break;

                case DimensionTypeEnum.DIMENSION_PD_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".PD";
                    break;

                case DimensionTypeEnum.DIMENSION_FLATNESS_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".FL";
                    break;

                case DimensionTypeEnum.DIMENSION_T_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".T";
                    break;

                case DimensionTypeEnum.DIMENSION_ROUNDNESS_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".RN";
                    break;

                case DimensionTypeEnum.DIMENSION_RS_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".RS";
                    break;

                case DimensionTypeEnum.DIMENSION_RT_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".RT";
                    break;

                case DimensionTypeEnum.DIMENSION_S_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".S";
                    break;

                case DimensionTypeEnum.DIMENSION_STRAIGHTNESS_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".ST";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_X_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".X";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_Y_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".Y";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_Z_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".Z";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_DF_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".DF";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".TP";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_PR_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".PR";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_PA_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".PA";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_FLATNESS_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".FL";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_ROUNDNESS_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".RN";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_D1_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".D1";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_D2_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".D2";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_D3_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".D3";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_DD_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".DD";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_LD_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".LD";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_LF_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".LF";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_STRAIGHTNESS_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".ST";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_WD_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".WD";
                    break;

                case DimensionTypeEnum.DIMENSION_TRUE_WF_LOCATION:
                    k2002 = dimensionCmdElement.DimensionID + ".WF";
                    break;

                // Here the frame gets its short code form, for example ".FL" where createPcdId
                // gives ".FLATNESS".
                case DimensionTypeEnum.FEATURE_CONTROL_FRAME:
                    k2002 = createFCFK2001(dimensionCmdElement);
                    break;

                case DimensionTypeEnum.ISO_SIZE_COMMAND:
                    k2002 = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + dimensionCmdElement.Axis;
                    break;

                case DimensionTypeEnum.ASME_SIZE_COMMAND:
                    k2002 = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + dimensionCmdElement.Axis;
                    break;

                case DimensionTypeEnum.ASME_GEOTOL: // ASME fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    {
                        string curAxis = dimensionCmdElement.Axis == "DRF" ? "TP" : dimensionCmdElement.Axis;

                        k2002 = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + curAxis;

                        if (!String.IsNullOrEmpty(dimensionCmdElement.SegName) && !dimensionCmdElement.SegName.StartsWith("SEG="))
                        {
                            k2002 += "." + dimensionCmdElement.SegName;
                        }
                    }
                    break;

                case DimensionTypeEnum.ISO_GEOTOL: // ISO fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    {
                        string curAxis = dimensionCmdElement.Axis == "DRF" ? "TP" : dimensionCmdElement.Axis;

                        k2002 = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.FeatureID + "." + curAxis;

                        if (!String.IsNullOrEmpty(dimensionCmdElement.SegName) && !dimensionCmdElement.SegName.StartsWith("SEG="))
                        {
                            k2002 += "." + dimensionCmdElement.SegName;
                        }
                    }
                    break;

                // Blade types such as BOW_X reach this default, so their K2001 is ID plus axis
                // while their PcdId carries the enum name.
                default:
                    k2002 = dimensionCmdElement.DimensionID + "." + dimensionCmdElement.Axis;
                    break;

            }

            return k2002;
        }

        /// <summary>
        /// Removes a trailing bracketed part from a dimension ID; the result is used for
        /// PcdFeatureID. It applies only when the ID contains both brackets and ends with ")".
        /// Everything from the last "(" onward is cut, so "FCF1(2)" and "FCF1()" both become
        /// "FCF1", while "A(1)B" is returned unchanged. A null ID throws at the first Contains
        /// call.
        /// </summary>
        private string getReadIDFromFCFDimensionCmd(string idInXmlFile)
        {
            string res = idInXmlFile;

            if ((res.Contains('(')) && (res.Contains(')')) && (res.LastIndexOf(')') == res.Length - 1))
            {
                int qrefIndxPos = res.LastIndexOf('(');
                int qrefPos = res.LastIndexOf(')');
                int qrefId = 0;

                Int32.TryParse(((qrefIndxPos + 1) == (qrefPos - 1)) ? res[qrefIndxPos + 1].ToString() : res.Substring(qrefIndxPos + 1, qrefPos - qrefIndxPos - 1), out qrefId);

                // Only the prefix before the last "(" is returned.
                res = res.Substring(0, qrefIndxPos);
            }

            return res;
        }

        /// <summary>
        /// Builds PcdId for a feature control frame as base ID, feature ID and a suffix named after
        /// the GDT symbol. A trailing "(n)" is removed from the dimension ID and its number kept as
        /// qrefId. Suffixes that take an index (the D, position and profile cases) get the number
        /// only when it is above zero. ID "FCF2(3)", feature "CYL1", symbol "Position" and axis
        /// "DRF" give "FCF2.CYL1.TP3"; without the bracket the result is "FCF2.CYL1.TP".
        /// </summary>
        private string createFCFPcdId(DimensionCommandElement dimensionCmdElement)
        {
            string pcdId;
            // Upper-casing lets the switch below match any letter case. A null GDT_SYMBOL throws
            // here.
            string axis = dimensionCmdElement.GDT_SYMBOL.ToUpper();
            string tempId = dimensionCmdElement.DimensionID;
            // Stays 0 when there is no trailing bracket or its content is not a whole number. A
            // value of 0 or below means no index is appended, so "(0)" and "(-1)" add nothing.
            int qrefId = 0;

            // Same bracket test as getReadIDFromFCFDimensionCmd, but here the number inside the
            // brackets is kept.
            if ((tempId.Contains('(')) && (tempId.Contains(')')) && (tempId.LastIndexOf(')') == tempId.Length - 1))
            {
                int qrefIndxPos = tempId.LastIndexOf('(');
                int qrefPos = tempId.LastIndexOf(')');

                // When exactly one character sits between the brackets it is taken directly;
                // otherwise the substring between them is taken. Both give the same text. "()"
                // yields an empty string, which fails to parse and leaves 0.
                Int32.TryParse(((qrefIndxPos + 1) == (qrefPos - 1)) ? tempId[qrefIndxPos + 1].ToString() : tempId.Substring(qrefIndxPos + 1, qrefPos - qrefIndxPos - 1), out qrefId);

                // Everything from the last "(" on is dropped, so "FCF2(3)" continues as "FCF2".
                tempId = tempId.Substring(0, qrefIndxPos);
            }

            // The feature ID is placed before the symbol suffix. A null feature leaves a double
            // dot, as in "FCF2..TP".
            tempId = tempId + "." + dimensionCmdElement.FeatureID;

            switch (axis)
            {
                case "CIRCULARITY":
                    {
                        pcdId = tempId + ".CIRCULARITY";
                    }
                    break;

                // Parallelism, and likewise angularity, straightness and perpendicularity below,
                // split on the axis: "D" gives the indexed ".D" suffix, and any other axis gives
                // the symbol name.
                case "PARALLELISM":
                    {
                        if (dimensionCmdElement.Axis == "D")
                        {
                            pcdId = tempId + ".D" + (qrefId > 0 ? qrefId.ToString() : "");
                        }
                        else
                        {
                            pcdId = tempId + ".PARALLELISM";
                        }
                    }
                    break;

                case "LOCATION":
                    {
                        pcdId = tempId + ".LOCATION";
                    }
                    break;

                // Position keeps X, Y, Z and D as the suffix, keeps PR and PA, and turns DRF and
                // any other axis into ".TP". All of these take the index.
                case "POSITION":
                    {
                        switch (dimensionCmdElement.Axis)
                        {
                            case "X": // POSITION X
                            case "Y": // POSITION Y
                            case "Z": // POSITION Z
                            case "D": // POSITION D
                                pcdId = tempId + "." + dimensionCmdElement.Axis + (qrefId > 0 ? qrefId.ToString() : "");
                                break;

                            case "PR": // POSITION PR
                                pcdId = tempId + ".PR" + (qrefId > 0 ? qrefId.ToString() : "");
                                break;

                            case "PA": // POSITION PA
                                pcdId = tempId + ".PA" + (qrefId > 0 ? qrefId.ToString() : "");
                                break;

                            case "DRF": // POSITION TP DRF
                                pcdId = tempId + ".TP" + (qrefId > 0 ? qrefId.ToString() : "");
                                break;

                            default: // POSITION TP
                                pcdId = tempId + ".TP" + (qrefId > 0 ? qrefId.ToString() : "");
                                break;
                        }
                    }
                    break;

                case "DISTANCE":
                    {
                        pcdId = tempId + ".DISTANCE";
                    }
                    break;

                case "FLATNESS":
                    {
                        pcdId = tempId + ".FLATNESS";
                    }
                    break;

                case "SYMMETRY":
                    {
                        pcdId = tempId + ".SYMMETRY";
                    }
                    break;

                case "ANGLE":
                    {
                        pcdId = tempId + ".ANGLE";
                    }
                    break;

                case "KEYIN":
                    {
                        pcdId = tempId + ".KEYIN";
                    }
                    break;

                case "COAXIALITY":
                    {
                        pcdId = tempId + ".COAXIALITY";
                    }
                    break;

                case "ANGULARITY":
                    {
                        if (dimensionCmdElement.Axis == "D")
                        {
                            pcdId = tempId + ".D" + (qrefId > 0 ? qrefId.ToString() : "");
                        }
                        else
                        {
                            pcdId = tempId + ".ANGULARITY";
                        }
                    }
                    break;

                case "CYLINDRICITY":
                    {
                        pcdId = tempId + ".CYLINDRICITY";
                    }
                    break;

                case "STRAIGHTNESS":
                    {
                        if (dimensionCmdElement.Axis == "D")
                        {
                            pcdId = tempId + ".D" + (qrefId > 0 ? qrefId.ToString() : "");
                        }
                        else
                        {
                            pcdId = tempId + ".STRAIGHTNESS";
                        }
                    }
                    break;

                // Symbols with spaces are rewritten: "TOTAL RUNOUT" gives ".TOTAL_RUNOUT" and
                // "CIRCULAR RUNOUT" gives ".RUNOUT".
                case "TOTAL RUNOUT":
                    {
                        pcdId = tempId + ".TOTAL_RUNOUT";
                    }
                    break;

                case "CIRCULAR RUNOUT":
                    {
                        pcdId = tempId + ".RUNOUT";
                    }
                    break;

                // The two profile cases are the symbol-named suffixes that carry the index, as in
                // ".PROFILE_LINE2" for a "(2)" ID.
                case "PROFILE OF LINE":
                    {
                        pcdId = tempId + ".PROFILE_LINE" + (qrefId > 0 ? qrefId.ToString() : "");
                    }
                    break;

                case "CONCENTRICITY":
                    {
                        pcdId = tempId + ".CONCENTRICITY";
                    }
                    break;
                case "ROUNDNESS":
                    {
                        pcdId = tempId + ".ROUNDNESS";
                    }
                    break;
                case "PERPENDICULARITY":
                    {
                        if (dimensionCmdElement.Axis == "D")
                        {
                            pcdId = tempId + ".D" + (qrefId > 0 ? qrefId.ToString() : "");
                        }
                        else
                        {
                            pcdId = tempId + ".PERPENDICULARITY";
                        }
                    }
                    break;
                case "PROFILE OF SURFACE":
                    {
                        pcdId = tempId + ".PROFILE_SURFACE" + (qrefId > 0 ? qrefId.ToString() : "");
                    }
                    break;
                // An unrecognised symbol still produces an ID, with the fixed ".UNKNOWN" suffix.
                // Several such frames on the same base and feature therefore share one ID.
                default:
                    {
                        pcdId = tempId + ".UNKNOWN";
                    }
                    break;
            }

            return pcdId;
        }

        /// <summary>
        /// K2001 counterpart of createFCFPcdId, with the same bracket handling, feature ID and
        /// index rules, but with short codes in place of symbol names. Flatness gives ".FL",
        /// location ".LOC", distance ".CD", and keyin and unknown symbols "._M". ID "FCF2(3)",
        /// feature "PLN1" and symbol "Profile of surface" give "FCF2.PLN1.PS3".
        /// </summary>
        private string createFCFK2001(DimensionCommandElement dimensionCmdElement)
        {
            string k2002;
            string axis = dimensionCmdElement.GDT_SYMBOL.ToUpper();
            string tempId = dimensionCmdElement.DimensionID;
            int qrefId = 0;

            if ((tempId.Contains('(')) && (tempId.Contains(')')) && (tempId.LastIndexOf(')') == tempId.Length - 1))
            {
                int qrefIndxPos = tempId.LastIndexOf('(');
                int qrefPos = tempId.LastIndexOf(')');

                Int32.TryParse(((qrefIndxPos + 1) == (qrefPos - 1)) ? tempId[qrefIndxPos + 1].ToString() : tempId.Substring(qrefIndxPos + 1, qrefPos - qrefIndxPos - 1), out qrefId);

                tempId = tempId.Substring(0, qrefIndxPos);
            }

            // As in createFCFPcdId, the feature ID sits between the base and the code.
            tempId = tempId + "." + dimensionCmdElement.FeatureID;

            switch (axis)
            {
                // Circularity and roundness both give ".RN", so those two symbols share one K2001
                // code while their PcdId suffixes differ.
                case "CIRCULARITY":
                    {
                        k2002 = tempId + ".RN";
                    }
                    break;

                case "PARALLELISM":
                    {
                        if (dimensionCmdElement.Axis == "D")
                        {
                            k2002 = tempId + ".D" + (qrefId > 0 ? qrefId.ToString() : "");
                        }
                        else
                        {
                            k2002 = tempId + ".PA";
                        }
                    }
                    break;

                // Location has no axis split and no index, unlike position.
                case "LOCATION":
                    {
                        k2002 = tempId + ".LOC";
                    }
                    break;

                case "POSITION":
                    {
                        switch (dimensionCmdElement.Axis)
                        {
                            case "X": // POSITION X
                            case "Y": // POSITION Y
                            case "Z": // POSITION Z
                            case "D": // POSITION D
                                k2002 = tempId + "." + dimensionCmdElement.Axis + (qrefId > 0 ? qrefId.ToString() : "");
                                break;

                            case "PR": // POSITION PR
                                k2002 = tempId + ".PR" + (qrefId > 0 ? qrefId.ToString() : "");
                                break;

                            case "PA": // POSITION PA
                                k2002 = tempId + ".PA" + (qrefId > 0 ? qrefId.ToString() : "");
                                break;

                            case "DRF": // POSITION TP DRF
                                k2002 = tempId + ".TP" + (qrefId > 0 ? qrefId.ToString() : "");
                                break;

                            default: // POSITION TP
                                k2002 = tempId + ".TP" + (qrefId > 0 ? qrefId.ToString() : "");
                                break;
                        }
                    }
                    break;

                case "DISTANCE":
                    {
                        k2002 = tempId + ".CD";
                    }
                    break;

                case "FLATNESS":
                    {
                        k2002 = tempId + ".FL";
                    }
                    break;

                case "SYMMETRY":
                    {
                        k2002 = tempId + ".SY";
                    }
                    break;

                case "ANGLE":
                    {
                        k2002 = tempId + ".AD";
                    }
                    break;

                case "KEYIN":
                    {
                        k2002 = tempId + "._M";
                    }
                    break;

                case "COAXIALITY":
                    {
                        k2002 = tempId + ".CA";
                    }
                    break;

                case "ANGULARITY":
                    {
                        if (dimensionCmdElement.Axis == "D")
                        {
                            k2002 = tempId + ".D" + (qrefId > 0 ? qrefId.ToString() : "");
                        }
                        else
                        {
                            k2002 = tempId + ".AN";
                        }
                    }
                    break;

                case "CYLINDRICITY":
                    {
                        k2002 = tempId + ".CY";
                    }
                    break;

                case "STRAIGHTNESS":
                    {
                        if (dimensionCmdElement.Axis == "D")
                        {
                            k2002 = tempId + ".D" + (qrefId > 0 ? qrefId.ToString() : "");
                        }
                        else
                        {
                            k2002 = tempId + ".ST";
                        }
                    }
                    break;

                case "TOTAL RUNOUT":
                    {
                        k2002 = tempId + ".TR";
                    }
                    break;

                case "CIRCULAR RUNOUT":
                    {
                        k2002 = tempId + ".RO";
                    }
                    break;

                case "PROFILE OF LINE":
                    {
                        k2002 = tempId + ".PL" + (qrefId > 0 ? qrefId.ToString() : "");
                    }
                    break;

                case "CONCENTRICITY":
                    {
                        k2002 = tempId + ".CO";
                    }
                    break;

                case "ROUNDNESS":
                    {
                        k2002 = tempId + ".RN";
                    }
                    break;

                case "PERPENDICULARITY":
                    {
                        if (dimensionCmdElement.Axis == "D")
                        {
                            k2002 = tempId + ".D" + (qrefId > 0 ? qrefId.ToString() : "");
                        }
                        else
                        {
                            k2002 = tempId + ".PE";
                        }
                    }
                    break;

                case "PROFILE OF SURFACE":
                    {
                        k2002 = tempId + ".PS" + (qrefId > 0 ? qrefId.ToString() : "");
                    }
                    break;

                // The default shares "._M" with KEYIN.
                default:
                    {
                        k2002 = tempId + "._M";
                    }
                    break;
            }

            return k2002;
        }

        /// <summary>
        /// Chooses the K2020 value: entry 4 of the predefined list or "4" when this returns true,
        /// entry 0 or "0" otherwise. It is true for a true diameter location on any axis, for
        /// legacy perpendicularity or parallelism with axis "M", and for an ASME geotol with
        /// position and axis "DRF" or with perpendicularity, parallelism or angularity and axis
        /// "M". ISO geotol and FEATURE_CONTROL_FRAME commands never match. GDT symbols are compared
        /// case sensitively.
        /// </summary>
        private static bool hasValidBonus(DimensionCommandElement dc)
        {
            bool res = false;

            if ((dc.DimensionType == DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION) ||
                ((dc.DimensionType == DimensionTypeEnum.DIMENSION_PERPENDICULARITY) && (dc.Axis == "M")) ||
                ((dc.DimensionType == DimensionTypeEnum.DIMENSION_PARALLELISM) && (dc.Axis == "M"))
                )
            {
                return true;
            }

            // In the first line && binds tighter than ||, so it reads as one conjunction, like the
            // parenthesised lines after it.
            if ((dc.DimensionType == DimensionTypeEnum.ASME_GEOTOL) && (dc.GDT_SYMBOL== "POSITION") && (dc.Axis == "DRF") ||
                ((dc.DimensionType == DimensionTypeEnum.ASME_GEOTOL) && (dc.GDT_SYMBOL == "PERPENDICULARITY") && (dc.Axis == "M")) ||
                ((dc.DimensionType == DimensionTypeEnum.ASME_GEOTOL) && (dc.GDT_SYMBOL == "PARALLELISM") && (dc.Axis == "M")) ||
                ((dc.DimensionType == DimensionTypeEnum.ASME_GEOTOL) && (dc.GDT_SYMBOL == "ANGULARITY") && (dc.Axis == "M"))
                )
            {
                return true;
            }

            // res is never changed, so falling through to here returns false.
            return res;
        }

        /// <summary>
        /// Marks the axis characteristics of a true position group with the group number in K2031.
        /// It scans every collected entry with the same dimension ID and first feature and
        /// considers the axes X, Y, Z, PR and PA. Only entries added before the call are seen.
        /// readStatisticsData calls this before adding the head itself, so axis commands must come
        /// earlier in the command list to be grouped.
        /// </summary>
        private void setK2031forTruePositionGroupElements(CollectionCharacteristicsData characteristicDataList, string cmdId, string featId, int groupNumber, bool groupPolarAxis)
        {
            foreach (classCharacteristicData classCharacteristicData in characteristicDataList)
            {
                // Both the dimension ID and the first feature have to match, so a true position
                // over another feature of the same dimension forms a separate group.
                if ((classCharacteristicData.DimensionID == cmdId) &&
                    (classCharacteristicData.Feat1 == featId))
                {
                    if ((classCharacteristicData.Axis == "X") ||
                        (classCharacteristicData.Axis == "Y") ||
                        (classCharacteristicData.Axis == "Z") ||
                        (classCharacteristicData.Axis == "PR") ||
                        (classCharacteristicData.Axis == "PA"))
                    {
                        // With polar grouping off, reaching a PR or PA entry ends the whole scan,
                        // not just this entry. Matching X, Y or Z entries later in the list keep
                        // their K2031.
                        if (!groupPolarAxis)
                        {
                            if ((classCharacteristicData.Axis == "PR") ||
                                (classCharacteristicData.Axis == "PA"))
                            {
                                break; // just return
                            }
                        }

                        // An entry that already has K2030 is a group head and keeps its own
                        // numbering.
                        if (String.IsNullOrEmpty(classCharacteristicData.K2030))
                        {
                            classCharacteristicData.K2031 = groupNumber.ToString();
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Overwrites the tolerance and limit fields of the X, Y and Z entries of a true position
        /// group. readStatisticsData passes its local lTol as uTol and its uTol as lTol, so with
        /// PlusTol 0.2 and precision 3 the axes end with LTol "-0.100" and UTol "0.100". When
        /// ReportTolForAxesOfTruePosition is off both values are 0.0, and the axes get "0.000"
        /// tolerances with limits equal to the nominal. PR and PA entries are not touched.
        /// </summary>
        private void setTolforTruePositionAxes(CollectionCharacteristicsData characteristicDataList, string cmdId, string featId, double uTol, double lTol)
        {
            foreach (classCharacteristicData classCharacteristicData in characteristicDataList)
            {
                if ((classCharacteristicData.DimensionID == cmdId) &&
                    (classCharacteristicData.Feat1 == featId))
                {
                    if ((classCharacteristicData.Axis == "X") ||
                        (classCharacteristicData.Axis == "Y") ||
                        (classCharacteristicData.Axis == "Z"))
                    {
                        classCharacteristicData.LTol = formatDoubleAsString(lTol, currentPrecision);
                        classCharacteristicData.UTol = formatDoubleAsString(uTol, currentPrecision);
                        // Limits are computed from the formatted strings, so nominal and tolerance
                        // are rounded to currentPrecision before they are added. Nominal "25.000"
                        // with LTol "-0.100" gives a lower limit of "24.900".
                        classCharacteristicData.K2110 = formatDoubleAsString(Convert.ToDouble(classCharacteristicData.Nominal) + Convert.ToDouble(classCharacteristicData.LTol), currentPrecision);
                        classCharacteristicData.K2111 = formatDoubleAsString(Convert.ToDouble(classCharacteristicData.Nominal) + Convert.ToDouble(classCharacteristicData.UTol), currentPrecision);
                        // K2112 and K2113 repeat the tolerance strings just set.
                        classCharacteristicData.K2112 = classCharacteristicData.LTol;
                        classCharacteristicData.K2113 = classCharacteristicData.UTol;
                    }
                }
            }
        }
        private string formatDoubleAsString(double value, int decimalPlaces)
        {
            // The format string is assembled at run time, for example "{0:F3}" for three decimals.
            return String.Format("{0:F" + decimalPlaces.ToString() + "}", value);
        }

        /// <summary>
        /// Chooses the number that readStatisticsData looks up in the K2009 predefined values, by
        /// dimension type. Several types share a number and many give 0. Temperature types depend
        /// on currentTemperatureUnit. Frame and geotol types go through the GDT symbol and axis,
        /// roughness goes through the axis text, and unlisted types give 0. The lookup takes the
        /// first matching entry, so the K2009 file needs an entry for every number returned here.
        /// </summary>
        private int getK2009Value(DimensionCommandElement cmd)
        {
            int res;

            switch (cmd.DimensionType)
            {
                case DimensionTypeEnum.DIMENSION_2D_ANGLE:
                    res = 203;
                    break;
                case DimensionTypeEnum.DIMENSION_2D_DISTANCE:
                    res = 200;
                    break;
                case DimensionTypeEnum.DIMENSION_3D_ANGLE:
                    res = 203;
                    break;
                case DimensionTypeEnum.DIMENSION_3D_DISTANCE:
                    res = 200;
                    break;
                case DimensionTypeEnum.DIMENSION_A_LOCATION:
                    res = 206;
                    break;
                case DimensionTypeEnum.DIMENSION_ANGULARITY:
                    res = 106;
                    break;
                case DimensionTypeEnum.DIMENSION_CIRCULAR_RUNOUT:
                    res = 112;
                    break;
                case DimensionTypeEnum.DIMENSION_COAXIALITY:
                    res = 663;
                    break;
                case DimensionTypeEnum.DIMENSION_CONCENTRICITY:
                    res = 110;
                    break;
                case DimensionTypeEnum.DIMENSION_CYLINDRICITY:
                    res = 103;
                    break;
                case DimensionTypeEnum.DIMENSION_D_LOCATION:
                    res = 202;
                    break;
                case DimensionTypeEnum.DIMENSION_FLATNESS:
                    res = 101;
                    break;
                case DimensionTypeEnum.DIMENSION_FLATNESS_LOCATION:
                    res = 101;
                    break;
                case DimensionTypeEnum.DIMENSION_H_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_KEYIN:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_L_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_PA_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_PARALLELISM:
                    res = 108;
                    break;
                case DimensionTypeEnum.DIMENSION_PD_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_PERPENDICULARITY:
                    res = 107;
                    break;
                case DimensionTypeEnum.DIMENSION_PR_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_PROFILE_LINE:
                    res = 104;
                    break;
                case DimensionTypeEnum.DIMENSION_PROFILE:
                    res = 105;
                    break;
                case DimensionTypeEnum.DIMENSION_R_LOCATION:
                    res = 201;
                    break;
                case DimensionTypeEnum.DIMENSION_ROUNDNESS:
                    res = 102;
                    break;
                case DimensionTypeEnum.DIMENSION_ROUNDNESS_LOCATION:
                    res = 102;
                    break;
                case DimensionTypeEnum.DIMENSION_RS_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_RT_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_S_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_STRAIGHTNESS:
                    res = 100;
                    break;
                case DimensionTypeEnum.DIMENSION_STRAIGHTNESS_LOCATION:
                    res = 100;
                    break;
                case DimensionTypeEnum.DIMENSION_SYMMETRY:
                    res = 111;
                    break;
                case DimensionTypeEnum.DIMENSION_T_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_TOTAL_RUNOUT:
                    res = 113;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D1_LOCATION:
                    res = 202;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D2_LOCATION:
                    res = 202;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D3_LOCATION:
                    res = 202;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DD_LOCATION:
                    res = 202;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DF_LOCATION:
                    res = 202;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION:
                    res = 109;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_FLATNESS_LOCATION:
                    res = 101;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_LD_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_LF_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_PA_LOCATION:
                    res = 117;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_PR_LOCATION:
                    res = 117;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_ROUNDNESS_LOCATION:
                    res = 102;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_STRAIGHTNESS_LOCATION:
                    res = 100;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_WD_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_WF_LOCATION:
                    res = 0;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_X_LOCATION:
                    res = 117;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_Y_LOCATION:
                    res = 117;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_Z_LOCATION:
                    res = 117;
                    break;
                case DimensionTypeEnum.DIMENSION_X_LOCATION:
                    res = 117;
                    break;
                case DimensionTypeEnum.DIMENSION_Y_LOCATION:
                    res = 117;
                    break;
                case DimensionTypeEnum.DIMENSION_Z_LOCATION:
                    res = 117;
                    break;
                // The unit comes from instance state, not from the command: it is whatever the
                // latest globals command before this dimension set, with 250 for Celsius and 251
                // for anything else.
                case DimensionTypeEnum.TEMPERATURE_X:
                    res = (currentTemperatureUnit == TemperatureUnitEnum.Celsius) ? 250 : 251;
                    break;
                case DimensionTypeEnum.TEMPERATURE_Y:
                    res = (currentTemperatureUnit == TemperatureUnitEnum.Celsius) ? 250 : 251;
                    break;
                case DimensionTypeEnum.TEMPERATURE_Z:
                    res = (currentTemperatureUnit == TemperatureUnitEnum.Celsius) ? 250 : 251;
                    break;
                case DimensionTypeEnum.TEMPERATURE_PART:
                    res = (currentTemperatureUnit == TemperatureUnitEnum.Celsius) ? 250 : 251;
                    break;
                // The three frame-style types share the symbol lookup, where the axis also affects
                // the number.
                case DimensionTypeEnum.FEATURE_CONTROL_FRAME:
                    res = getK2009ValueFromGdtSymbol(cmd.GDT_SYMBOL, cmd.Axis);
                    break;
                case DimensionTypeEnum.ASME_GEOTOL: // ASME fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    res = getK2009ValueFromGdtSymbol(cmd.GDT_SYMBOL, cmd.Axis);
                    break;
                case DimensionTypeEnum.ISO_GEOTOL: // ISO fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    res = getK2009ValueFromGdtSymbol(cmd.GDT_SYMBOL, cmd.Axis);
                    break;
                // For roughness the dimension type says nothing more; the number depends only on
                // the parameter named in the axis.
                case DimensionTypeEnum.DIMENSION_ROUGHNESS:
                    res = getRoughnessK2009Value(cmd.Axis);
                    break;
                case DimensionTypeEnum.BOW_X:
                    res = 117;
                    break;
                case DimensionTypeEnum.BOW_Y:
                    res = 117;
                    break;
                case DimensionTypeEnum.BOW_Z:
                    res = 117;
                    break;
                case DimensionTypeEnum.LE_CONT:
                    res = 104;
                    break;
                case DimensionTypeEnum.LE_CONT2:
                    res = 104;
                    break;
                case DimensionTypeEnum.TE_CONT:
                    res = 104;
                    break;
                case DimensionTypeEnum.TE_CONT2:
                    res = 104;
                    break;
                case DimensionTypeEnum.CV_CONT:
                    res = 104;
                    break;
                case DimensionTypeEnum.CC_CONT:
                    res = 104;
                    break;
                case DimensionTypeEnum.LE_THCK:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK2:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK3:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK4:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK5:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK6:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK7:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK8:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK9:
                    res = 200;
                    break;
                case DimensionTypeEnum.LE_THCK10:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK2:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK3:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK4:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK5:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK6:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK7:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK8:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK9:
                    res = 200;
                    break;
                case DimensionTypeEnum.TE_THCK10:
                    res = 200;
                    break;
                case DimensionTypeEnum.MAX_THCK:
                    res = 200;
                    break;
                case DimensionTypeEnum.MAX_THCK2:
                    res = 200;
                    break;
                case DimensionTypeEnum.CHORD_LENGTH:
                    res = 200;
                    break;
                case DimensionTypeEnum.CHORD_ANGLE:
                    res = 203;
                    break;
                case DimensionTypeEnum.RELCHDANGLE:
                    res = 203;
                    break;
                case DimensionTypeEnum.ADJCHDANGLE:
                    res = 203;
                    break;
                case DimensionTypeEnum.LE_POS:
                    res = 117;
                    break;
                case DimensionTypeEnum.LE_POS2:
                    res = 117;
                    break;
                case DimensionTypeEnum.TE_POS:
                    res = 117;
                    break;
                case DimensionTypeEnum.TE_POS2:
                    res = 117;
                    break;
                case DimensionTypeEnum.CC_POS:
                    res = 117;
                    break;
                case DimensionTypeEnum.LE_RAD:
                    res = 201;
                    break;
                case DimensionTypeEnum.TE_RAD:
                    res = 201;
                    break;
                case DimensionTypeEnum.STACK_X:
                    res = 117;
                    break;
                case DimensionTypeEnum.STACK_Y:
                    res = 117;
                    break;
                case DimensionTypeEnum.STACK_Z:
                    res = 117;
                    break;
                case DimensionTypeEnum.STACK_U:
                    res = 117;
                    break;
                case DimensionTypeEnum.STACK_V:
                    res = 117;
                    break;
                case DimensionTypeEnum.TWIST:
                    res = 203;
                    break;
                case DimensionTypeEnum.REL_STACK_X:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_STACK_Y:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_STACK_Z:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_TWIST:
                    res = 203;
                    break;
                case DimensionTypeEnum.REL_TWIST2:
                    res = 203;
                    break;
                case DimensionTypeEnum.LE_ANGLE:
                    res = 203;
                    break;
                case DimensionTypeEnum.TE_ANGLE:
                    res = 203;
                    break;
                case DimensionTypeEnum.MIN_FORM:
                    res = 104;
                    break;
                case DimensionTypeEnum.MAX_FORM:
                    res = 104;
                    break;
                case DimensionTypeEnum.CV_MIN:
                    res = 104;
                    break;
                case DimensionTypeEnum.CV_MAX:
                    res = 104;
                    break;
                case DimensionTypeEnum.CC_MIN:
                    res = 104;
                    break;
                case DimensionTypeEnum.CC_MAX:
                    res = 104;
                    break;
                case DimensionTypeEnum.LE_MIN:
                    res = 104;
                    break;
                case DimensionTypeEnum.LE_MAX:
                    res = 104;
                    break;
                case DimensionTypeEnum.TE_MIN:
                    res = 104;
                    break;
                case DimensionTypeEnum.TE_MAX:
                    res = 104;
                    break;
                case DimensionTypeEnum.MIN_STACK:
                    res = 200;
                    break;
                case DimensionTypeEnum.STACK:
                    res = 200;
                    break;
                case DimensionTypeEnum.MIN_STACK_LE:
                    res = 200;
                    break;
                case DimensionTypeEnum.MAX_STACK_LE:
                    res = 200;
                    break;
                case DimensionTypeEnum.MIN_STACK_TE:
                    res = 200;
                    break;
                case DimensionTypeEnum.MAX_STACK_TE:
                    res = 200;
                    break;
                case DimensionTypeEnum.ADJ_STACK_T:
                    res = 109;
                    break;
                case DimensionTypeEnum.CENTROID_X:
                    res = 117;
                    break;
                case DimensionTypeEnum.CENTROID_Y:
                    res = 117;
                    break;
                case DimensionTypeEnum.CENTROID_T:
                    res = 109;
                    break;
                case DimensionTypeEnum.REL_CENTROID_X:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_CENTROID_Y:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_CENTROID_T:
                    res = 109;
                    break;
                case DimensionTypeEnum.ADJ_CENTROID_X:
                    res = 117;
                    break;
                case DimensionTypeEnum.ADJ_CENTROID_Y:
                    res = 117;
                    break;
                case DimensionTypeEnum.ADJ_CENTROID_T:
                    res = 109;
                    break;
                case DimensionTypeEnum.CV_WAVINESS:
                    res = 0;
                    break;
                case DimensionTypeEnum.CC_WAVINESS:
                    res = 0;
                    break;
                case DimensionTypeEnum.LE_WAVINESS:
                    res = 0;
                    break;
                case DimensionTypeEnum.TE_WAVINESS:
                    res = 0;
                    break;
                case DimensionTypeEnum.WAVINESS:
                    res = 0;
                    break;
                case DimensionTypeEnum.LE_BOW_X:
                    res = 117;
                    break;
                case DimensionTypeEnum.LE_BOW_Y:
                    res = 117;
                    break;
                case DimensionTypeEnum.LE_BOW_U:
                    res = 117;
                    break;
                case DimensionTypeEnum.LE_BOW_V:
                    res = 117;
                    break;
                case DimensionTypeEnum.CONT_ARC:
                    res = 104;
                    break;
                case DimensionTypeEnum.CONT_ARC_CV:
                    res = 104;
                    break;
                case DimensionTypeEnum.CONT_ARC_CC:
                    res = 104;
                    break;
                case DimensionTypeEnum.CONT_ARC2:
                    res = 104;
                    break;
                case DimensionTypeEnum.CONT_ARC_CV2:
                    res = 104;
                    break;
                case DimensionTypeEnum.CONT_ARC_CC2:
                    res = 104;
                    break;
                case DimensionTypeEnum.TIP_LEAN:
                    res = 117;
                    break;
                case DimensionTypeEnum.BASE_LEAN:
                    res = 117;
                    break;
                case DimensionTypeEnum.CUPPING:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING2:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING3:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING4:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING5:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING6:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING7:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING8:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING9:
                    res = 201;
                    break;
                case DimensionTypeEnum.CUPPING10:
                    res = 201;
                    break;
                case DimensionTypeEnum.NUM_OUTOFTOL:
                    res = 0;
                    break;
                case DimensionTypeEnum.PERC_OUTTOL:
                    res = 0;
                    break;
                case DimensionTypeEnum.EXTREME:
                    res = 117;
                    break;
                case DimensionTypeEnum.EXTREME2:
                    res = 117;
                    break;
                case DimensionTypeEnum.EXTREME3:
                    res = 117;
                    break;
                case DimensionTypeEnum.EXTREME4:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_EXTREME:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_EXTREME2:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_EXTREME3:
                    res = 117;
                    break;
                case DimensionTypeEnum.REL_EXTREME4:
                    res = 117;
                    break;
                case DimensionTypeEnum.ADJ_STACK_X:
                    res = 117;
                    break;
                case DimensionTypeEnum.ADJ_STACK_Y:
                    res = 117;
                    break;
                case DimensionTypeEnum.ADJ_TWIST:
                    res = 203;
                    break;
                case DimensionTypeEnum.GAGE_FEATURE:
                    res = 200;
                    break;
                case DimensionTypeEnum.SECTION_2DRADIUS:
                    res = 201;
                    break;
                case DimensionTypeEnum.THICKNESS_GAGE:
                    res = 200;
                    break;
                // Types such as DIMENSION_KEYIN, the waviness types and the out-of-tolerance
                // counts give 0 explicitly, the same value as this default.
                default:
                    {
                        res = 0;
                    }
                    break;
            }

            return res;
        }

        /// <summary>
        /// Returns the K2009 number for a roughness parameter named in the axis. Matching is case
        /// sensitive and mostly exact. Only Rz and Ra also accept a bracketed form, so "Rz(3)"
        /// gives 150 like "Rz". Anything else, such as "rz" or "Rq", gives 0. A null axis throws at
        /// the first Contains call.
        /// </summary>
        private static int getRoughnessK2009Value(string axis)
        {
            int roughnessIdx;
            if ((axis == "Rz") || (axis.Contains("Rz(")))
            {
                roughnessIdx = 150;
            }
            else if (axis == "Rt")
            {
                roughnessIdx = 151;
            }
            else if ((axis == "Ra") || (axis.Contains("Ra(")))
            {
                roughnessIdx = 152;
            }
            else if (axis == "Pt")
            {
                roughnessIdx = 153;
            }
            else if (axis == "Rk")
            {
                roughnessIdx = 154;
            }
            else if (axis == "Rpk")
            {
                roughnessIdx = 155;
            }
            else if (axis == "Rvk")
            {
                roughnessIdx = 156;
            }
            else if (axis == "Wt")
            {
                roughnessIdx = 157;
            }
            else if (axis == "Pmr")
            {
                roughnessIdx = 160;
            }
            else if (axis == "Mr1")
            {
                roughnessIdx = 161;
            }
            else if (axis == "Mr2")
            {
                roughnessIdx = 162;
            }
            else if (axis == "Rmr")
            {
                roughnessIdx = 193;
            }
            else
            {
                // Anything unmatched, including case variants, gives 0.
                roughnessIdx = 0;
            }

            return roughnessIdx;
        }
        /// <summary>
        /// K2009 number for frame-type commands, keyed on the symbol as stored. POSITION depends on
        /// the axis: X, Y and Z give 117, D gives 202, and any other axis, including TP, DRF, PR
        /// and PA, gives 109. STRAIGHTNESS, PERPENDICULARITY, PARALLELISM and ANGULARITY give 202
        /// for axis "D" and their own number otherwise. Unknown symbols give 0.
        /// </summary>
        private static int getK2009ValueFromGdtSymbol(string gdtSymbol, string axis)
        {
            int res;

            string tempGdtSymbol = gdtSymbol;

            switch (tempGdtSymbol)
            {
                case "LOCATION":
                    {
                        res = 117;
                    }
                    break;

                case "POSITION":
                    {
                        if ((axis == "X") || (axis == "Y") || (axis == "Z"))
                        {
                            res = 117;
                        }
                        else if (axis == "D")
                        {
                            res = 202;
                        }
                        else
                        {
                            res = 109;
                        }
                    }
                    break;

                case "DISTANCE":
                    {
                        res = 200;
                    }
                    break;

                case "ANGLE BETWEEN":
                    {
                        res = 203;
                    }
                    break;

                case "CONCENTRICITY":
                    {
                        res = 110;
                    }
                    break;
                case "COAXIALITY":
                    {
                        res = 663;
                    }
                    break;
                case "CIRCULARITY":
                    {
                        res = 102;
                    }
                    break;

                case "ROUNDNESS":
                    {
                        res = 102;
                    }
                    break;

                case "CYLINDRICITY":
                    {
                        res = 103;
                    }
                    break;

                case "STRAIGHTNESS":
                    {
                        if (axis == "D")
                        {
                            res = 202;
                        }
                        else
                        {
                            res = 100;
                        }
                    }
                    break;

                case "FLATNESS":
                    {
                        res = 101;
                    }
                    break;

                case "PERPENDICULARITY":
                    {
                        if (axis == "D")
                        {
                            res = 202;
                        }
                        else
                        {
                            res = 107;
                        }
                    }
                    break;

                case "PARALLELISM":
                    {
                        if (axis == "D")
                        {
                            res = 202;
                        }
                        else
                        {
                            res = 108;
                        }
                    }
                    break;

                case "TOTAL RUNOUT":
                    {
                        res = 113;
                    }
                    break;

                // The break sits inside the braces here, which behaves the same as the other
                // cases.
                case "CIRCULAR RUNOUT":
                    {
                        res = 112;
                        break;
                    }

                case "PROFILE OF SURFACE":
                    {
                        res = 105;
                    }
                    break;

                case "PROFILE OF LINE":
                    {
                        res = 104;
                    }
                    break;

                case "ANGULARITY":
                    {
                        if (axis == "D")
                        {
                            res = 202;
                        }
                        else
                        {
                            res = 106;
                        }
                    }
                    break;

                case "SYMMETRY":
                    {
                        res = 111;
                    }
                    break;

                case "KEYIN":
                    {
                        res = 0;
                    }
                    break;

                case "RADIUS":
                    {
                        res = 201;
                    }
                    break;

                case "DIAMETER":
                    {
                        res = 202;
                    }
                    break;

                // Unknown symbols give 0, the same number the dimension-type switch gives for
                // KEYIN and unlisted types.
                default:
                    {
                        res = 0;
                        break;
                    }
            }

            return res;
        }
        /// <summary>
        /// K2120 number by dimension type, looked up in the K2120 predefined values. Location,
        /// distance, angle and profile types give 1. Most form and orientation types, as well as
        /// the true diameter location, give 2. Frame and geotol types go through the GDT symbol.
        /// </summary>
        private int getK2120Value(DimensionCommandElement cmd)
        {
            int res;

            switch (cmd.DimensionType)
            {
                case DimensionTypeEnum.DIMENSION_2D_ANGLE:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_3D_ANGLE:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_2D_DISTANCE:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_3D_DISTANCE:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_A_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_ANGULARITY:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_CIRCULAR_RUNOUT:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_COAXIALITY:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_CONCENTRICITY:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_CYLINDRICITY:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_D_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_FLATNESS:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_FLATNESS_LOCATION:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_H_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_KEYIN:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_L_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_PA_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_PARALLELISM:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_PD_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_PERPENDICULARITY:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_PR_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_PROFILE_LINE:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_PROFILE:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_R_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_ROUNDNESS:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_ROUNDNESS_LOCATION:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_RS_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_RT_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_S_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_STRAIGHTNESS:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_STRAIGHTNESS_LOCATION:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_SYMMETRY:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_T_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TOTAL_RUNOUT:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D1_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D2_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_D3_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DD_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DF_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_FLATNESS_LOCATION:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_LD_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_LF_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_PA_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_PR_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_ROUNDNESS_LOCATION:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_STRAIGHTNESS_LOCATION:
                    res = 2;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_WD_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_WF_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_X_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_Y_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_TRUE_Z_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_X_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_Y_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.DIMENSION_Z_LOCATION:
                    res = 1;
                    break;
                case DimensionTypeEnum.FEATURE_CONTROL_FRAME:
                    res = get2120ValueFromGdtSymbol(cmd.GDT_SYMBOL, cmd.Axis);
                    break;
                case DimensionTypeEnum.ASME_GEOTOL: // ASME fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    res = get2120ValueFromGdtSymbol(cmd.GDT_SYMBOL, cmd.Axis);
                    break;
                case DimensionTypeEnum.ISO_GEOTOL: // ISO fcf in dynamic inspection mode shall be reported in Qdas as FCF
                    res = get2120ValueFromGdtSymbol(cmd.GDT_SYMBOL, cmd.Axis);
                    break;
                // Every type not listed, blade types and roughness included, gets 1.
                default:
                    {
                        res = 1;
                    }
                    break;
            }

            return res;
        }
        /// <summary>
        /// Frame counterpart of getK2120Value. POSITION returns 1 for X, Y, Z and D and 2 for other
        /// axes. STRAIGHTNESS, PERPENDICULARITY, PARALLELISM and ANGULARITY return 1 for axis "D"
        /// and 2 otherwise. Unlike getK2120Value, an unknown symbol returns 0, so the K2120 lookup
        /// then needs a 0 entry.
        /// </summary>
        private int get2120ValueFromGdtSymbol(string gdtSymbol, string axis)
        {
            int res;

            string tempGdtSymbol = gdtSymbol;

            switch (tempGdtSymbol)
            {
                case "LOCATION":
                    {
                        res = 1;
                    }
                    break;

                case "POSITION":
                    {
                        if ((axis == "X") || (axis == "Y") || (axis == "Z") || (axis == "D"))
                        {
                            res = 1;
                        }
                        else
                        {
                            res = 2;
                        }
                    }
                    break;

                case "DISTANCE":
                    {
                        res = 1;
                    }
                    break;

                case "ANGLE BETWEEN":
                    {
                        res = 1;
                    }
                    break;

                case "CONCENTRICITY":
                    {
                        res = 2;
                    }
                    break;
                case "COAXIALITY":
                    {
                        res = 2;
                    }
                    break;
                case "CIRCULARITY":
                    {
                        res = 2;
                    }
                    break;
                case "ROUNDNESS":
                    {
                        res = 2;
                    }
                    break;
                case "CYLINDRICITY":
                    {
                        res = 2;
                    }
                    break;

                case "STRAIGHTNESS":
                    {
                        if (axis == "D")
                        {
                            res = 1;
                        }
                        else
                        {
                            res = 2;
                        }
                    }
                    break;

                case "FLATNESS":
                    {
                        res = 2;
                    }
                    break;

                case "PERPENDICULARITY":
                    {
                        if (axis == "D")
                        {
                            res = 1;
                        }
                        else
                        {
                            res = 2;
                        }
                    }
                    break;

                case "PARALLELISM":
                    {
                        if (axis == "D")
                        {
                            res = 1;
                        }
                        else
                        {
                            res = 2;
                        }
                    }
                    break;

                case "TOTAL RUNOUT":
                    {
                        res = 2;
                    }
                    break;

                case "CIRCULAR RUNOUT":
                    {
                        res = 2;
                        break;
                    }

                case "PROFILE OF SURFACE":
                    {
                        res = 2;
                    }
                    break;

                case "PROFILE OF LINE":
                    {
                        res = 2;
                    }
                    break;

                case "ANGULARITY":
                    {
                        if (axis == "D")
                        {
                            res = 1;
                        }
                        else
                        {
                            res = 2;
                        }
                    }
                    break;

                case "SYMMETRY":
                    {
                        res = 2;
                    }
                    break;

                case "KEYIN":
                    {
                        res = 1;
                    }
                    break;

                case "RADIUS":
                    {
                        res = 1;
                    }
                    break;

                case "DIAMETER":
                    {
                        res = 1;
                    }
                    break;

                default:
                    {
                        res = 0;
                        break;
                    }
            }

            return res;
        }

        /// <summary>
        /// Applies a trace field for a K2, K5 or K8 key to the dummy entry at index 0 of the
        /// characteristic list, not to a particular characteristic. The key must exist in the
        /// configuration, have Status on and have TRACE as its source. Unlike the part version, the
        /// value is passed on without an emptiness check or trim. The list must already hold the
        /// dummy entry, which readStatisticsData adds before its second pass.
        /// </summary>
        private void updateCharacteristicDataDueToTraceFieldCommand(CollectionKeyFields keyFieldSettings, TraceFieldCommandElement traceFieldCmd, ref CollectionCharacteristicsData characteristicDataList)
        {
            string keyName = traceFieldCmd.Name;
            string traceFieldValue = traceFieldCmd.Value;
            if (!isCharacteristicKey(keyName))
            {
                return;
            }
            classKeyField keySetting = keyFieldSettings.Search(keyName);
            if (keySetting != null)
            {
                if (keySetting.Status)
                {
                    if (keySetting.WhereFrom == classKeyField.EnumWhereFromValues.TRACE.ToString())
                    {
                        // Index 0 is the dummy entry. Trace fields reach it in command order, so a
                        // later field with the same name is applied after an earlier one.
                        characteristicDataList[0].SetPropertyValue(keyName, traceFieldValue);
                    }
                }
            }
        }

        /// <summary>
        /// Returns the CmdType text. Non-frame commands get the integer value of their
        /// DimensionType as a string. Frame and geotol commands get an "FCF_n" code chosen by GDT
        /// symbol and axis; for most symbols axis "D" gives "FCF_21". LOCATION, and POSITION with
        /// an unlisted axis such as "TP", give an empty string. An unknown symbol falls back to the
        /// integer type value.
        /// </summary>
        private string getCmdType(DimensionCommandElement dimensionElement)
        {
            string res;

            // The enum's integer value is used, so renumbering DimensionTypeEnum changes these
            // strings.
            if ((dimensionElement.DimensionType != DimensionTypeEnum.FEATURE_CONTROL_FRAME) && (dimensionElement.DimensionType != DimensionTypeEnum.ASME_GEOTOL) && (dimensionElement.DimensionType != DimensionTypeEnum.ISO_GEOTOL))
            {
                res = ((int)dimensionElement.DimensionType).ToString();
            }
            else
            {
                // Starts empty, so symbol cases that assign nothing return "".
                res = "";
                string gdtSymbol = dimensionElement.GDT_SYMBOL;

                switch (gdtSymbol)
                {
                    case "CIRCULARITY":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_7"; // CIRCULARITY Position-A2
                            }
                        }
                        break;

                    case "PARALLELISM":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_12"; // PARALLELISM Position-A2
                            }
                        }
                        break;

                    // LOCATION keeps the empty string set above.
                    case "LOCATION":
                        break;

                    case "POSITION":
                        {
                            switch (dimensionElement.Axis)
                            {
                                case "X":
                                    res = "FCF_1";
                                    break;

                                case "Y":
                                    res = "FCF_1";
                                    break;

                                case "Z":
                                    res = "FCF_1";
                                    break;

                                case "D":
                                    res = "FCF_21";
                                    break;

                                case "PR":
                                    res = "FCF_1";
                                    break;

                                case "PA":
                                    res = "FCF_1";
                                    break;

                                // DRF, the axis of a geotol true position head, gets its own code,
                                // while X, Y, Z, PR and PA share "FCF_1".
                                case "DRF":
                                    res = "FCF_2";
                                    break;

                                // Axes outside the listed set, TP among them, leave the empty
                                // string.
                                default:
                                    break;
                            }
                        }
                        break;

                    case "DISTANCE":
                        {
                            res = "FCF_3";
                        }
                        break;

                    case "FLATNESS":
                        {
                            res = "FCF_10";
                        }
                        break;

                    case "SYMMETRY":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_18"; // SYMMETRY Position-A2
                            }
                        }
                        break;

                    case "ANGLE":
                        {
                            res = "FCF_3";
                        }
                        break;

                    case "KEYIN":
                        {
                            res = "FCF_19";
                        }
                        break;

                    case "COAXIALITY":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_6";
                            }
                        }
                        break;

                    case "ANGULARITY":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_17";
                            }
                        }
                        break;

                    case "CYLINDRICITY":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_8";
                            }
                        }
                        break;

                    case "STRAIGHTNESS":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_9";
                            }
                        }
                        break;

                    case "TOTAL RUNOUT":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_13";
                            }
                        }
                        break;

                    case "CIRCULAR RUNOUT":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_14";
                            }
                        }
                        break;

                    case "PROFILE OF LINE":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_16"; // PROFILE OF LINE Position-A2
                            }
                        }
                        break;


                    case "CONCENTRICITY":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_5";
                            }
                        }
                        break;
                    case "ROUNDNESS":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_7";
                            }
                        }
                        break;
                    case "PERPENDICULARITY":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_11"; // PERPENDICULARITY Position-A2
                            }
                        }
                        break;
                    case "PROFILE OF SURFACE":
                        {
                            if (dimensionElement.Axis == "D")
                            {
                                res = "FCF_21";
                            }
                            else
                            {
                                res = "FCF_15"; // PROFILE OF SURFACE Position-A2
                            }
                        }
                        break;
                    // An unrecognised symbol on a frame command falls back to the integer type
                    // value, the same form non-frame commands get.
                    default:
                        {
                            res = ((int)dimensionElement.DimensionType).ToString();
                        }
                        break;
                }
            }

            return res;
        }


        /// <summary>
        /// Builds the K2882 text: a single XML element naming the dimension and its UID. The owner
        /// UID is used when both of its halves are present; otherwise the dimension's own UID is
        /// used. The halves are joined and leading zeros removed, so high part "000A" and low part
        /// "0001" give "A0001". If the joined text is all zeros, the UID attribute is empty.
        /// </summary>
        private string getMiniRoutineText(DimensionCommandElement dimElem)
        {
            string fullUID = "";
            // Both owner halves must be non-empty. The dimension's own halves are not checked, so
            // if they are null they join to an empty UID.
            if ((!String.IsNullOrEmpty(dimElem.OwnerUIDHighPart)) && (!String.IsNullOrEmpty(dimElem.OwnerUIDLowPart)))
            {
                fullUID = (dimElem.OwnerUIDHighPart + dimElem.OwnerUIDLowPart).TrimStart(new char[] { '0' });
            }
            else
            {
                fullUID = (dimElem.UIDHighPart + dimElem.UIDLowPart).TrimStart(new char[] { '0' });
            }

            return "<Dimension ID=\"" + dimElem.DimensionID + "\" Marked=\"True\" MarkDependencies=\"True\" UID=\"" + fullUID + "\" />";
        }

        /// <summary>
        /// Reads one statistics file into partData and characteristicDataList. Part keys are filled
        /// first, from the header and then from each trace field. The characteristic list is then
        /// rebuilt: a dummy entry at index 0, followed by one entry per dimension command whose
        /// output mode is BOTH or STATS, plus two extra entries for each profile with axis "M".
        /// Globals commands met on the way update currentPrecision and currentTemperatureUnit, so
        /// they affect only the dimensions after them.
        /// </summary>
        private void readStatisticsData(string statisticsXmlFile, string qdascfgFile, string predefinedValuesFolder, string culture, ref classPartData partData, ref CollectionCharacteristicsData characteristicDataList)
        {
            ResourceManager rm = new ResourceManager("BriveLix.strings", Assembly.GetExecutingAssembly());

            // The transaction object supplies the header, execution mode, mini routine name and
            // the ordered command list that both passes walk.
            ExecutionTransaction qdasData = ExecutionTransaction.XmlDeserializeQdasData(statisticsXmlFile);

            // The key fields are loaded again from the configuration path passed in, separately
            // from the copy Create puts into the output.
            CollectionKeyFields keyFieldSettings = CollectionKeyFields.XmlDeserializeKeyFields(qdascfgFile);

            // Interface settings come from the property, not from a parameter.
            classQdasInterfaceSettings interfaceSettings = classQdasInterfaceSettings.XmlDeserializeInterfaceSettings(QdasInterfaceSettingsFile);

            // Ten predefined-value lists are loaded by file name; with culture "en" the first is
            // K2004.en.xml. Later code indexes several of them by fixed position, so each file
            // needs enough entries. K2020, for example, needs at least five, and K2005 at least
            // three plus whatever positions the profile class settings name.
            CollectionDefinedFieldContents k2004PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K2004." + culture + ".xml"));
            CollectionDefinedFieldContents k2005PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K2005." + culture + ".xml"));
            CollectionDefinedFieldContents k2009PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K2009." + culture + ".xml"));
            CollectionDefinedFieldContents k2020PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K2020." + culture + ".xml"));
            CollectionDefinedFieldContents k2120PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K2120." + culture + ".xml"));
            CollectionDefinedFieldContents k2121PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K2121." + culture + ".xml"));
            CollectionDefinedFieldContents k8010PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K8010." + culture + ".xml"));
            CollectionDefinedFieldContents k8110PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K8110." + culture + ".xml"));
            CollectionDefinedFieldContents k8501PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K8501." + culture + ".xml"));
            CollectionDefinedFieldContents k8507PredefinedValues = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(predefinedValuesFolder, "K8507." + culture + ".xml"));

            // The header step and the trace step check different source values, so each part key
            // is filled by at most one of them.
            updatePartData(keyFieldSettings, qdasData.XMLMiniRoutine, qdasData.PartData, ref partData);

            // First pass: only trace fields matter here. The method it calls ignores
            // characteristic keys, which the second pass handles.
            foreach (CommandElement cmd in qdasData.CommandDataList)
            {
                if (cmd is TraceFieldCommandElement)
                {
                    TraceFieldCommandElement traceFieldCmd = cmd as TraceFieldCommandElement;

                    updatePartDataDueToTraceFieldCommand(keyFieldSettings, traceFieldCmd, ref partData);
                }
            }

            int groupCounter;
            int currentCmdCounter;

            // Cleared so that index 0 is the dummy entry added next. The K8507 step and
            // updateCharacteristicDataDueToTraceFieldCommand write to that index.
            characteristicDataList.Clear();

            // push the first dummy item into the collection for the characteristice item if they have global setting.
            characteristicDataList.Add(new classCharacteristicData()
            {
                CmdCounter = 0,
                Executed = false,
                Selected = true,
                FromFCFCommand = false,
                CharacteristicType = CharacteristicTypeEnum.AD
            });

            // K8507 is filled when the key is switched on or its source is QDAS_CFG. It is stored
            // on the dummy entry.
            if ((keyFieldSettings.Search("K8507").Status) || (keyFieldSettings.Search("K8507").WhereFrom == classKeyField.EnumWhereFromValues.QDAS_CFG.ToString()))
            {
                // "DYNAMIC_INSPECTION" selects entry 1. Any other execution mode, including an
                // empty or null one, selects entry 0.
                int k8507Position = qdasData.XMLExecutionMode == "DYNAMIC_INSPECTION" ? 1 : 0;
                // The "value | description" text is the pattern used for every list-based key set
                // below.
                characteristicDataList[0].K8507 = k8507PredefinedValues[k8507Position].Value + " | " + k8507PredefinedValues[k8507Position].Description;
            }

            // groupCounter numbers the characteristics from 1 and also supplies OrderInFile.
            // currentCmdCounter numbers true position heads from 1 for K2030.
            groupCounter = 1;
            currentCmdCounter = 0;

            // Second pass, in command order, so a globals command affects only the dimensions that
            // follow it. Trace fields go to the dummy entry wherever they stand.
            foreach (CommandElement cmd in qdasData.CommandDataList)
            {
                // Command kinds other than globals, trace fields and dimensions match none of the
                // branches and are ignored. Globals add nothing to the list; they only change
                // instance state.
                if (cmd is GlobalsElement)
                {
                    GlobalsElement globalsElement = cmd as GlobalsElement;
                    // A change here also changes K2022 and K2404 for every later characteristic.
                    currentPrecision = globalsElement.Precision;
                    currentTemperatureUnit = globalsElement.Temperature;
                }
                else if (cmd is TraceFieldCommandElement)
                {
                    TraceFieldCommandElement traceFieldCmd = cmd as TraceFieldCommandElement;

                    // Each trace field for a characteristic key writes to the dummy entry,
                    // whichever dimensions it sits between.
                    updateCharacteristicDataDueToTraceFieldCommand(keyFieldSettings, traceFieldCmd, ref characteristicDataList);
                }
                else if (cmd is DimensionCommandElement)
                {
                    DimensionCommandElement dimCommand = cmd as DimensionCommandElement;

                    // Only dimensions that write data (BOTH or STATS) become characteristics.
                    // Others are skipped and use no counter.
                    if ((dimCommand.OutputMode == OutputModeEnum.BOTH) || (dimCommand.OutputMode == OutputModeEnum.STATS))
                    {
                        // Only the true diameter location with axis "B" is dropped. With axis "TP"
                        // the same dimension type becomes a true position head further down.
                        if ((dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION) && (dimCommand.Axis == "B"))
                        {
                            continue; // this is the 2nd True Posiiton command (one is for major diameter with TP axis, another is for location of 1st dimension (old time), so we skip the 2nd one
                        }

                        string pcdId; // pcd id
                        // pcdId becomes PcdId, K2002 and K2991, and the profile copies append
                        // ".MAX" or ".MIN" to it.
                        pcdId = createPcdId(dimCommand);

                        // Nominal and tolerances are stored as strings already rounded to
                        // currentPrecision, and later limits are computed from those strings. With
                        // nominal 10, MinusTol -0.05 and PlusTol 0.1 at precision 3, the entry
                        // holds "10.000", "-0.050" and "0.100", which give K2110 "9.950" and K2111
                        // "10.100". MinusTol is therefore taken as a signed lower deviation. UID
                        // is the plain join of the two halves, unlike the zero-trimmed UID in
                        // K2882.
                        classCharacteristicData characteristic = new classCharacteristicData()
                        {
                            CmdCounter = groupCounter,
                            UID = dimCommand.UIDHighPart + dimCommand.UIDLowPart,
                            CmdType = getCmdType(dimCommand),
                            PcdFeatureID = getReadIDFromFCFDimensionCmd(dimCommand.DimensionID),
                            DimensionID = dimCommand.DimensionID,
                            PcdId = pcdId,
                            Feat1 = dimCommand.FeatureID != null ? dimCommand.FeatureID : "",
                            Feat2 = dimCommand.FeatureID2 != null ? dimCommand.FeatureID2 : "",
                            Feat3 = dimCommand.FeatureID3 != null ? dimCommand.FeatureID3 : "",
                            LTol = formatDoubleAsString(dimCommand.MinusTol, currentPrecision),
                            UTol = formatDoubleAsString(dimCommand.PlusTol, currentPrecision),
                            Nominal = formatDoubleAsString(dimCommand.Nominal, currentPrecision),
                            FileNumber = "ALL",
                            OrderInFile = groupCounter.ToString(),
                            LastUID = lastUid, //part id
                            CharacteristicType = createCharacteristicType(dimCommand),
                            FromFCFCommand = dimCommand.DimensionType == DimensionTypeEnum.FEATURE_CONTROL_FRAME,
                            Axis = ((dimCommand.DimensionType == DimensionTypeEnum.ASME_GEOTOL) || (dimCommand.DimensionType == DimensionTypeEnum.ISO_GEOTOL)) && (dimCommand.Axis == "DRF") ? "TP" : dimCommand.Axis
                        };

                        // K2001 and K2002 differ only for feature control frames and blade-type
                        // dimensions, where createK2001 and createPcdId use different suffixes.
                        characteristic.K2001 = createK2001(dimCommand);

                        characteristic.K2002 = characteristic.PcdId;

                        // K2004 takes the first predefined entry for every characteristic.
                        characteristic.K2004 = k2004PredefinedValues[0].Value + " | " + k2004PredefinedValues[0].Description;

                        // K2005 selection: geotol X, Y and Z axes and the true X, Y and Z location
                        // types take entry 1. Profile measurements take the configured
                        // DefaultClassForProfileMeas entry, and everything else takes entry 2.
                        // Geotol profiles qualify only with axis "M"; legacy profiles qualify with
                        // "M" or "M1".
                        if ((dimCommand.DimensionType == DimensionTypeEnum.ASME_GEOTOL) ||
                            (dimCommand.DimensionType == DimensionTypeEnum.ISO_GEOTOL))
                        {
                            if ((dimCommand.Axis == "X") || (dimCommand.Axis == "Y") || (dimCommand.Axis == "Z"))
                            {
                                characteristic.K2005 = k2005PredefinedValues[1].Value + " | " + k2005PredefinedValues[1].Description;
                            }
                            else
                            {
                                if (isGeotolProfileDimension(dimCommand))
                                {
                                    if (dimCommand.Axis == "M")
                                    {
                                        // DefaultClassForProfileMeas is used as a position in the
                                        // K2005 list, not as a value to search for.
                                        characteristic.K2005 = k2005PredefinedValues[interfaceSettings.DefaultClassForProfileMeas].Value + " | " + k2005PredefinedValues[interfaceSettings.DefaultClassForProfileMeas].Description;
                                    }
                                    else
                                    {
                                        characteristic.K2005 = k2005PredefinedValues[2].Value + " | " + k2005PredefinedValues[2].Description;
                                    }
                                }
                                else
                                {
                                    characteristic.K2005 = k2005PredefinedValues[2].Value + " | " + k2005PredefinedValues[2].Description;
                                }
                            }
                        }
                        else if (
                                (dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_TRUE_X_LOCATION) ||
                                (dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_TRUE_Y_LOCATION) ||
                                (dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_TRUE_Z_LOCATION)
                               )
                        {
                            characteristic.K2005 = k2005PredefinedValues[1].Value + " | " + k2005PredefinedValues[1].Description;
                        }
                        else
                        {
                            if (
                                (dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_PROFILE) ||
                                (dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_PROFILE) ||
                                (dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_PROFILE_LINE)
                               )
                            {
                                if ((dimCommand.Axis == "M") || (dimCommand.Axis == "M1"))
                                {
                                    characteristic.K2005 = k2005PredefinedValues[interfaceSettings.DefaultClassForProfileMeas].Value + " | " + k2005PredefinedValues[interfaceSettings.DefaultClassForProfileMeas].Description;
                                }
                                else
                                {
                                    characteristic.K2005 = k2005PredefinedValues[2].Value + " | " + k2005PredefinedValues[2].Description;
                                }
                            }
                            else
                            {
                                characteristic.K2005 = k2005PredefinedValues[2].Value + " | " + k2005PredefinedValues[2].Description;
                            }
                        }

                        // A true diameter location on axis TP, or a geotol command on axis DRF,
                        // heads a true position group. FEATURE_CONTROL_FRAME commands do not take
                        // this path.
                        if ((dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION && dimCommand.Axis == "TP") ||
                            (dimCommand.DimensionType == DimensionTypeEnum.ASME_GEOTOL && dimCommand.Axis == "DRF") ||
                            (dimCommand.DimensionType == DimensionTypeEnum.ISO_GEOTOL && dimCommand.Axis == "DRF")
                           )
                        {
                            // Pre-increment, so the first head gets "1". The same number goes to
                            // K2031 of its axis entries.
                            characteristic.K2030 = (++currentCmdCounter).ToString();
                            // K2008 is "2" when at least two X, Y or Z commands appear in the run
                            // of same-ID dimension commands directly before this one, and "0"
                            // otherwise.
                            characteristic.K2008 = isPositionToleranceZoneInMultipleAxis(dimCommand, qdasData.CommandDataList) ? "2" : "0";

                            // Runs before the head is added to the list, so only axis entries from
                            // earlier commands are grouped.
                            setK2031forTruePositionGroupElements(characteristicDataList, dimCommand.DimensionID, dimCommand.FeatureID, currentCmdCounter, interfaceSettings.GroupPolarAxisForTruePosition);

                            double uTol = 0.0;
                            double lTol = 0.0;

                            if (interfaceSettings.ReportTolForAxesOfTruePosition)
                            {
                                // uTol holds -PlusTol/2 and lTol +PlusTol/2, for example -0.05 and
                                // 0.05 for PlusTol 0.1. The argument order in the call below hands
                                // them over the other way round.
                                uTol = -1.0 * dimCommand.PlusTol / 2.0;
                                lTol = dimCommand.PlusTol / 2.0;
                            }

                            // Also runs when the setting is off; the axis tolerances and limits
                            // then become zero bands around the nominal.
                            setTolforTruePositionAxes(characteristicDataList, dimCommand.DimensionID, dimCommand.FeatureID, lTol, uTol);
                        }

                        // The number is turned into text and searched in the K2009 list, and the
                        // first match supplies value and description.
                        int k2009Position = getK2009Value(dimCommand);
                        classDefinedFieldContent k2009PredefinedValue = k2009PredefinedValues.Search(k2009Position.ToString())[0];
                        characteristic.K2009 = k2009PredefinedValue.Value + " | " + k2009PredefinedValue.Description;

                        // K2020 is written only when the key is switched on. PredefinedValue
                        // decides between the list-entry text and the bare number.
                        if (keyFieldSettings.Search("K2020").Status)
                        {
                            if (keyFieldSettings.Search("K2020").PredefinedValue)
                            {
                                characteristic.K2020 = (hasValidBonus(dimCommand)) ? k2020PredefinedValues[4].Value + " | " + k2020PredefinedValues[4].Description : k2020PredefinedValues[0].Value + " | " + k2020PredefinedValues[0].Description;
                            }
                            else
                            {
                                // Without predefined values the key holds only the number, "4" or
                                // "0".
                                characteristic.K2020 = (hasValidBonus(dimCommand)) ? "4" : "0";
                            }
                        }


                        // K2022 records the decimals used for this entry, from the latest globals
                        // command or the default of 3.
                        characteristic.K2022 = currentPrecision.ToString();
                        characteristic.K2101 = characteristic.Nominal;
                        characteristic.K2110 = formatDoubleAsString(Convert.ToDouble(characteristic.Nominal) + Convert.ToDouble(characteristic.LTol), currentPrecision);
                        characteristic.K2111 = formatDoubleAsString(Convert.ToDouble(characteristic.Nominal) + Convert.ToDouble(characteristic.UTol), currentPrecision);
                        characteristic.K2112 = characteristic.LTol;
                        characteristic.K2113 = characteristic.UTol;
                        // K2101 and K2213 repeat the nominal string.
                        characteristic.K2213 = characteristic.Nominal;

                        // The base entry gets its K2120 entry by number here, while the .MAX and
                        // .MIN copies below are set to entry 1 by position.
                        int k2120Position = getK2120Value(dimCommand);
                        classDefinedFieldContent k2120PredefinedValue = k2120PredefinedValues.Search(k2120Position.ToString())[0];
                        characteristic.K2120 = k2120PredefinedValue.Value + " | " + k2120PredefinedValue.Description;

                        // K2121 takes entry 1 of its list for every characteristic.
                        characteristic.K2121 = k2121PredefinedValues[1].Value + " | " + k2121PredefinedValues[1].Description;

                        // K2142 is filled only when the key does not use predefined values.
                        // Temperature dimensions get the fixed text "C"; other dimensions get
                        // their Units text.
                        if (!keyFieldSettings.Search("K2142").PredefinedValue)
                        {
                            if (
                                (dimCommand.DimensionType == DimensionTypeEnum.TEMPERATURE_X) ||
                                (dimCommand.DimensionType == DimensionTypeEnum.TEMPERATURE_Y) ||
                                (dimCommand.DimensionType == DimensionTypeEnum.TEMPERATURE_Z) ||
                                (dimCommand.DimensionType == DimensionTypeEnum.TEMPERATURE_PART)
                               )
                            {
                                characteristic.K2142 = "C";
                            }
                            else
                            {
                                characteristic.K2142 = dimCommand.Units;
                            }
                        }

                        // K2404 is one unit of the last decimal. Precision 3 gives 0.1 cubed,
                        // formatted as "0.001", and precision 0 gives "1".
                        characteristic.K2404 = formatDoubleAsString(Math.Pow(0.1, currentPrecision), currentPrecision);
                        characteristic.K2882 = getMiniRoutineText(dimCommand);

                        // K2991 carries the same text as PcdId and K2002.
                        characteristic.K2991 = characteristic.PcdId;

                        // The following four keys are set only when their source is QDAS_CFG, each
                        // from a fixed list position or a fixed text.
                        if (keyFieldSettings.Search("K8010").WhereFrom == classKeyField.EnumWhereFromValues.QDAS_CFG.ToString())
                        {
                            characteristic.K8010 = k8010PredefinedValues[1].Value + " | " + k8010PredefinedValues[1].Description;
                        }

                        if (keyFieldSettings.Search("K8110").WhereFrom == classKeyField.EnumWhereFromValues.QDAS_CFG.ToString())
                        {
                            characteristic.K8110 = k8110PredefinedValues[0].Value + " | " + k8110PredefinedValues[0].Description;
                        }

                        // K8500 is the fixed text "2", not a list entry.
                        if (keyFieldSettings.Search("K8500").WhereFrom == classKeyField.EnumWhereFromValues.QDAS_CFG.ToString())
                        {
                            characteristic.K8500 = "2";
                        }

                        if (keyFieldSettings.Search("K8501").WhereFrom == classKeyField.EnumWhereFromValues.QDAS_CFG.ToString())
                        {
                            characteristic.K8501 = k8501PredefinedValues[1].Value + " | " + k8501PredefinedValues[1].Description;
                        }

                        // The entry is added once all its fields are set. lastUid and groupCounter
                        // move on after the add, so the next entry's LastUID is this UID and its
                        // counter is one higher.
                        characteristicDataList.Add(characteristic);
                        lastUid = characteristic.UID;
                        groupCounter++;

                        // Profile dimensions with axis "M" get two extra entries right after the
                        // base one, with PcdId, K2001, K2002 and K2991 ending in ".MAX" and
                        // ".MIN". Legacy profiles with axis "M1" got the profile class above but
                        // no extra entries.
                        if (
                            (dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_PROFILE) ||
                            isGeotolProfileDimension(dimCommand) ||
                            (dimCommand.DimensionType == DimensionTypeEnum.DIMENSION_PROFILE_LINE)
                           )
                        {
                            if (dimCommand.Axis == "M")
                            {
                                // The copy is made from the finished base entry. OrderInFile is
                                // not reassigned here, unlike CmdCounter.
                                classCharacteristicData deviationFromFormCharacteristic = characteristic.DeepCopy();

                                // groupCounter was already raised after the base was added, so
                                // base, .MAX and .MIN take three consecutive counters.
                                deviationFromFormCharacteristic.CmdCounter = groupCounter;

                                // The suffix is added to the base PcdId, so the copy's K2001 is
                                // built from PcdId rather than from the base K2001.
                                deviationFromFormCharacteristic.PcdId = characteristic.PcdId + ".MAX";
                                deviationFromFormCharacteristic.K2001 = characteristic.PcdId + ".MAX";
                                deviationFromFormCharacteristic.K2002 = characteristic.PcdId + ".MAX";
                                // Both copies take their K2005 class from
                                // DefaultClassForProfileMaxMin, used as a list position, instead
                                // of from the profile measurement class.
                                deviationFromFormCharacteristic.K2005 = k2005PredefinedValues[interfaceSettings.DefaultClassForProfileMaxMin].Value + " | " + k2005PredefinedValues[interfaceSettings.DefaultClassForProfileMaxMin].Description;

                                // For FORMONLY profiles the copy gets a symmetric band of half the
                                // base upper tolerance: base UTol "0.200" gives LTol "-0.100" and
                                // UTol "0.100". Other form types keep the base tolerances.
                                if (dimCommand.FormType == "FORMONLY")
                                {
                                    deviationFromFormCharacteristic.LTol = formatDoubleAsString(-1.0 * Convert.ToDouble(characteristic.UTol) / 2.0, currentPrecision);
                                    deviationFromFormCharacteristic.UTol = formatDoubleAsString(Convert.ToDouble(characteristic.UTol) / 2.0, currentPrecision);
                                }

                                // Limits are recomputed from the copy's own nominal and
                                // tolerances, so they follow the halved band when FORMONLY
                                // applied.
                                deviationFromFormCharacteristic.K2110 = formatDoubleAsString(Convert.ToDouble(deviationFromFormCharacteristic.Nominal) + Convert.ToDouble(deviationFromFormCharacteristic.LTol), currentPrecision);
                                deviationFromFormCharacteristic.K2111 = formatDoubleAsString(Convert.ToDouble(deviationFromFormCharacteristic.Nominal) + Convert.ToDouble(deviationFromFormCharacteristic.UTol), currentPrecision);
                                deviationFromFormCharacteristic.K2112 = formatDoubleAsString(Convert.ToDouble(deviationFromFormCharacteristic.LTol), currentPrecision);
                                deviationFromFormCharacteristic.K2113 = formatDoubleAsString(Convert.ToDouble(deviationFromFormCharacteristic.UTol), currentPrecision);
                                // Entry 1 by position, whatever number getK2120Value gave the
                                // base.
                                deviationFromFormCharacteristic.K2120 = k2120PredefinedValues[1].Value + " | " + k2120PredefinedValues[1].Description;

                                deviationFromFormCharacteristic.K2991 = characteristic.PcdId + ".MAX";

                                characteristicDataList.Add(deviationFromFormCharacteristic);
                                // lastUid is set to the base entry's UID after each copy.
                                lastUid = characteristic.UID;
                                groupCounter++;

                                // Second copy, built like the first but with the ".MIN" suffix and
                                // the next counter.
                                classCharacteristicData profileWavinessCharacteristic = characteristic.DeepCopy();

                                profileWavinessCharacteristic.CmdCounter = groupCounter;

                                profileWavinessCharacteristic.PcdId = characteristic.PcdId + ".MIN";
                                profileWavinessCharacteristic.K2001 = characteristic.PcdId + ".MIN";
                                profileWavinessCharacteristic.K2002 = characteristic.PcdId + ".MIN";
                                profileWavinessCharacteristic.K2005 = k2005PredefinedValues[interfaceSettings.DefaultClassForProfileMaxMin].Value + " | " + k2005PredefinedValues[interfaceSettings.DefaultClassForProfileMaxMin].Description;

                                // Same halving rule as for the .MAX copy, again based on the base
                                // UTol.
                                if (dimCommand.FormType == "FORMONLY")
                                {
                                    profileWavinessCharacteristic.LTol = formatDoubleAsString(-1.0 * Convert.ToDouble(characteristic.UTol) / 2.0, currentPrecision);
                                    profileWavinessCharacteristic.UTol = formatDoubleAsString(Convert.ToDouble(characteristic.UTol) / 2.0, currentPrecision);
                                }

                                profileWavinessCharacteristic.K2110 = formatDoubleAsString(Convert.ToDouble(profileWavinessCharacteristic.Nominal) + Convert.ToDouble(profileWavinessCharacteristic.LTol), currentPrecision);
                                profileWavinessCharacteristic.K2111 = formatDoubleAsString(Convert.ToDouble(profileWavinessCharacteristic.Nominal) + Convert.ToDouble(profileWavinessCharacteristic.UTol), currentPrecision);
                                profileWavinessCharacteristic.K2112 = formatDoubleAsString(Convert.ToDouble(profileWavinessCharacteristic.LTol), currentPrecision);
                                profileWavinessCharacteristic.K2113 = formatDoubleAsString(Convert.ToDouble(profileWavinessCharacteristic.UTol), currentPrecision);
                                profileWavinessCharacteristic.K2120 = k2120PredefinedValues[1].Value + " | " + k2120PredefinedValues[1].Description;

                                profileWavinessCharacteristic.K2991 = characteristic.PcdId + ".MIN";

                                characteristicDataList.Add(profileWavinessCharacteristic);
                                lastUid = characteristic.UID;
                                // After the copies, groupCounter is three above the base counter,
                                // ready for the next command.
                                groupCounter++;
                            }
                        }
                    }
                }
            } // end of foreach (CommandElement cmd in qdasData.CommandDataList)
        }

        /// <summary>
        /// Tells whether a true position head has more than one axis. Starting just before the
        /// command, it walks back while the earlier commands are dimension commands with the same
        /// dimension ID, and returns true at the second X, Y or Z axis seen. For [DIM1 X, DIM1 Y,
        /// DIM1 TP] it returns true; for [DIM1 X, DIM1 TP] it returns false. Output mode is not
        /// checked, so commands skipped as characteristics still count.
        /// </summary>
        private bool isPositionToleranceZoneInMultipleAxis(DimensionCommandElement dimensionCmd, CommandElements commandDataList)
        {
            int cmdIndex = commandDataList.IndexOf(dimensionCmd);

            // -1 means the command was not found and 0 means it is first; in both cases nothing
            // precedes it.
            if (cmdIndex <= 0)
            {
                return false;
            }

            // as gives null for a non-dimension command, which ends the loop below at once.
            DimensionCommandElement dimCmd = commandDataList[--cmdIndex] as DimensionCommandElement;

            int count = 0;

            // Both the kind and the ID have to match for the walk to go on. DimensionID is
            // compared with ==, so the match is exact and case sensitive.
            while ((dimCmd != null) && (dimensionCmd.DimensionID == dimCmd.DimensionID))
            {
                // Other axes, such as TP or PR, are passed over without counting but do not stop
                // the walk.
                if ((dimCmd.Axis == "X") || (dimCmd.Axis == "Y") || (dimCmd.Axis == "Z"))
                {
                    count++;

                    // Returning at the second hit means the walk need not reach the start of the
                    // run.
                    if (count > 1)
                    {
                        return true;
                    }
                }

                // Stops at the start of the list instead of indexing at -1.
                if ((--cmdIndex) < 0)
                {
                    break; // comes to the top of the SumExecutionResult.xml file
                }

                dimCmd = commandDataList[cmdIndex] as DimensionCommandElement;
            }

            // Reached when the walk ends with fewer than two X, Y or Z axes.
            return false;
        }

        /// <summary>
        /// True for ASME or ISO geotol commands whose GDT symbol is exactly "PROFILE OF SURFACE" or
        /// "PROFILE OF LINE". It is used both for the K2005 class and for the .MAX/.MIN split.
        /// </summary>
        private bool isGeotolProfileDimension(DimensionCommandElement dimensionCmd)
        {
            if ((dimensionCmd.DimensionType == DimensionTypeEnum.ASME_GEOTOL) || (dimensionCmd.DimensionType == DimensionTypeEnum.ISO_GEOTOL))
            {
                if ((dimensionCmd.GDT_SYMBOL == "PROFILE OF SURFACE") || (dimensionCmd.GDT_SYMBOL == "PROFILE OF LINE"))
                {
                    return true;
                }
            }

            return false;
        }
    }
}

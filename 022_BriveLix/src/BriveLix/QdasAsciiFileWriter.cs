/*
 * Builds .dfq files, or pairs of .dfd and .dfx files, from measurement statistics and key-field
 * configuration. The constructor loads part data, characteristic entries and the key-field and
 * interface settings through QdasDataAdapter and the XML file named by QdasDataFileName. It then
 * overlays values from an optional runtime XML. write splits the entries by file number and passes
 * each group to the DFQ, DFD or DFX writer. Entry 0 of each list is handled apart: it is numbered
 * 0 and supplies shared values for the inline format. K-field lines all pass one gate: a non-null
 * value, an enabled key, and catalog reduction of the stored text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using BriveLix.PcdmisDataStructure;

namespace BriveLix
{
    /// <summary>
    /// Holds the paths and the loaded data for one export. Construction already reads the data
    /// file, the statistics file and, if present, the runtime XML. Afterwards only createFileName
    /// and getFileNameSegment read the statistics file again, each time a file name is generated.
    /// </summary>
    class QdasAsciiFileWriter
    {
        ////////////////////////////////////////////////////////////////////////
        #region definition of fields and properties

        public string QdasDataFileName { get; set; }
        /// <summary>
        /// Read by the constructor through the adapter. It is read again by getFileNameSegment and
        /// by the trace-field naming rule in createFileName whenever a file name has to be
        /// generated.
        /// </summary>
        public string StatisticsDataFileName { get; set; }
        /// <summary>
        /// Path of the optional runtime XML. A missing file leaves the loaded part and
        /// characteristic data untouched.
        /// </summary>
        public string RuntimeXmlFileName { get; set; }
        /// <summary>
        /// Used as the output folder only when FolderSetting is PartProgramFolder.
        /// </summary>
        public string MeasurementRoutineFolder { get; set; }

        /// <summary>
        /// Part-level values written after the K0100 line of new DFD and DFQ files. Runtime XML
        /// values can overwrite them in updateWithRuntimeData.
        /// </summary>
        public PcdQdas_ObjectLibrary.classPartData PartData { get; set; }
        /// <summary>
        /// Characteristic entries taken over from the adapter. Index 0 is special throughout: the
        /// writers number it 0, the inline format uses it as the source of shared values, and
        /// runtime entries with PcdId "*" write into it. write produces nothing unless the list has
        /// more than one entry.
        /// </summary>
        public PcdQdas_ObjectLibrary.CollectionCharacteristicsData CharacteristicDataList { get; set; }
        /// <summary>
        /// Per-key settings looked up by K-number. Status enables a key, PredefinedValue and
        /// Catalog choose how its stored text is reduced, and WhereFrom decides whether the runtime
        /// XML may overwrite it. The result of Search is dereferenced directly, so every key name
        /// used in this class needs an entry here.
        /// </summary>
        public PcdQdas_ObjectLibrary.CollectionKeyFields KeyFieldsSettings { get; set; }
        /// <summary>
        /// Interface options read at write time: encoding, file format, whether unmeasured entries
        /// are included, and the folder and file-name rules.
        /// </summary>
        public PcdQdas_ObjectLibrary.classQdasInterfaceSettings InterfaceSettings { get; set; }

        #region Constants definition

        /// <summary>
        /// Written once after the inline values of each characteristic in writeInlineValueData.
        /// </summary>
        private const char CharacteristicsSeparator = (char)0x0F;
        /// <summary>
        /// Written between two inline values of the same characteristic, never after its last
        /// value.
        /// </summary>
        private const char AdditionalDataSeparator = (char)0x14;
        /// <summary>
        /// Ends the single line written by writeInlineValueData. It is emitted with Write, so the
        /// result does not depend on the writer's NewLine setting.
        /// </summary>
        private const string LineEndIdentification = "\r\n";

        // K-Numbers which are written in the Inline Value Format.
        private readonly List<string> supportedInlineValueKeys = new List<string>
        {
            "K0001",
            "K0002",
            "K0004",
            "K0005",
            "K0006",
            "K0007",
            "K0008",
            "K0010",
            "K0011",
            "K0012"
        };

        #endregion

        #endregion

        ////////////////////////////////////////////////////////////////////////
        #region constructor

        public QdasAsciiFileWriter(string qdasdataFileName, string statisticsDataFileName, string runtimeXmlFile, string measurementRoutineFolder)
        {
            // The four paths are stored first, because createFileName and getFileNameSegment read
            // StatisticsDataFileName and MeasurementRoutineFolder later. The data properties are
            // filled only when the adapter reports success. Otherwise PartData,
            // CharacteristicDataList, KeyFieldsSettings and InterfaceSettings keep their null
            // defaults, and the runtime update below still runs.
            QdasDataFileName = qdasdataFileName;
            StatisticsDataFileName = statisticsDataFileName;
            RuntimeXmlFileName = runtimeXmlFile;
            MeasurementRoutineFolder = measurementRoutineFolder;

            // The adapter is built from the data file and then given the statistics file. The bool
            // it returns decides whether any data is taken over into this object.
            QdasDataAdapter qdasDataAdapter = new QdasDataAdapter(qdasdataFileName);
            if (qdasDataAdapter.AdaptToPcdmisStatisticData(statisticsDataFileName))
            {
                // The same data file is deserialized a second time to reach its key-field and
                // interface settings. The writers consult these settings for every key they emit.
                PcdQdas_ObjectLibrary.classQdasData qdasData = PcdQdas_ObjectLibrary.classQdasData.XmlDeserializeQdasData(qdasdataFileName);
                KeyFieldsSettings = qdasData.KeyFieldSettings;
                InterfaceSettings = qdasData.InterfaceSettings;

                // Handling report of FCF tolerance values
                if (!qdasData.InterfaceSettings.ReportTolForAxesOfTruePosition)
                {
                    // When axis tolerances of a true position are not to be reported, the listed
                    // tolerance keys are set to null on matching entries. Every K-field writer
                    // returns early for a null value, so these keys then drop out of the DFD and
                    // DFQ output entirely.
                    foreach (PcdQdas_ObjectLibrary.classCharacteristicData cc in qdasDataAdapter.CharacteristicDataList)
                    {
                        // 1202, 1203, 1204 are for true position AXC, AYC, AZC
                        // FCF_1 is a true position overall for the composite
                        // The K numbers are for their corresponding tolerances
                        if (cc.CmdType == "1202" || cc.CmdType == "1203" || cc.CmdType == "1204" || cc.CmdType == "FCF_1")
                        {
                            // Only these six keys are cleared. Other tolerance keys written by the
                            // DFD and DFQ writers, such as K2114 and K2115, stay as loaded.
                            cc.K2110 = null;
                            cc.K2111 = null;
                            cc.K2112 = null;
                            cc.K2113 = null;
                            cc.K2120 = null;
                            cc.K2121 = null;
                        }
                    }
                }

                // The tolerance nulling above was applied to the adapter's characteristic list
                // before that list is taken over here.
                PartData = qdasDataAdapter.PartData;
                CharacteristicDataList = qdasDataAdapter.CharacteristicDataList;
            }

            // Runs regardless of the adapter result and after all properties are set, so runtime
            // values take precedence over the loaded ones.
            updateWithRuntimeData(runtimeXmlFile);
        }

        #endregion

        ////////////////////////////////////////////////////////////////////////
        #region Method to update configuration data with QDAS settings and runtime xml file

        public void updateWithRuntimeData(string runtimeXmlFile)
        {
            // no more update if the runtime Xml is not existed
            if (!File.Exists(runtimeXmlFile)) return;

            // deserialize runtime xml.
            PcdQdas_ObjectLibrary.QdasRuntimeData runtimeData = PcdQdas_ObjectLibrary.QdasRuntimeData.XmlDeserializeRuntimeQdasData(runtimeXmlFile);

            #region Update part data with part setting

            // A runtime value replaces a loaded one only under three conditions: it is non-null in
            // the runtime file, its key field has Status true, and the key field's WhereFrom
            // equals "RUNTIME_XML" exactly. Any other source keeps the loaded value. A runtime
            // file without a Part element leaves part data untouched, but its characteristics are
            // still processed.
            if (runtimeData.Part != null)
            {
                // update part data with supported attributes
                foreach (string keyName in QdasExportService.SupportedPartDataKeyList)
                {
                    PcdQdas_ObjectLibrary.classKeyField keyField = KeyFieldsSettings.Search(keyName);
                    object keyValue = runtimeData.Part.GetPropertyValue(keyName);
                    // Example: a runtime part value for a key that is enabled but whose WhereFrom
                    // is anything other than "RUNTIME_XML", including a different letter case, is
                    // ignored.
                    if (keyValue != null && keyField.Status && keyField.WhereFrom == "RUNTIME_XML")
                    {
                        // The key name doubles as the property name on both the runtime object and
                        // the part data.
                        PartData.SetPropertyValue(keyName, keyValue);
                    }
                }
            }

            #endregion

            #region Update characteristic data with characteristic setting

            // Runtime entries are applied in file order. When two entries target the same
            // characteristic, the later one wins for every key it sets.
            foreach (PcdQdas_ObjectLibrary.QdasRuntimeCharacteristicData runtimeCharData in runtimeData.Characteristics)
            {
                // The key list is rebuilt for each runtime entry and combines characteristic keys
                // with value keys. This lets runtime data set both description fields and measured
                // values.
                List<string> supportedKeyList = new List<string>();
                supportedKeyList.AddRange(QdasExportService.SupportedCharacteristicKeyList);
                supportedKeyList.AddRange(QdasExportService.SupportedValueKeyList);

                // An id other than "*" is matched with SearchId. A null result, or a match without
                // a PcdId, skips the whole runtime entry; no new characteristic is created.
                string pcdId = runtimeCharData.PcdId;
                PcdQdas_ObjectLibrary.classCharacteristicData characteristicData;
                // A PcdId of "*" targets entry 0, whose values the inline writer shares across all
                // characteristics. The id lookup is not done for it.
                if (pcdId == "*")
                {
                    // In case PCD ID is "*", saving configuration data to characteristic data for ALL
                    characteristicData = CharacteristicDataList[0];
                }
                else
                {
                    // find characteristic specified by PCD ID
                    characteristicData = CharacteristicDataList.SearchId(pcdId);

                    // if the characteristic with PCD ID is not found, don't save the data.
                    if (characteristicData?.PcdId == null) continue;
                }

                // update characteristic data with supported attributes
                foreach (string keyName in supportedKeyList)
                {
                    PcdQdas_ObjectLibrary.classKeyField keyField = KeyFieldsSettings.Search(keyName);
                    object keyValue = runtimeCharData.GetPropertyValue(keyName);
                    if (keyValue != null && keyField.Status && keyField.WhereFrom == "RUNTIME_XML")
                    {
                        // The runtime object is passed on as deserialized; the key name is used as
                        // the property name on both sides.
                        characteristicData.SetPropertyValue(keyName, keyValue);
                    }
                }
            }

            #endregion
        }


        #endregion

        ////////////////////////////////////////////////////////////////////////
        #region Methods to write QDAS ASCII Data to Files

        public void write(string fileName, PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileType fileType)
        {
            // return if there is no Characteristics
            if (CharacteristicDataList.Count <= 1) return;

            // generate file name if the name is not specified.
            if (string.IsNullOrEmpty(fileName)) fileName = createFileName();

            // refine file name without extension
            if (fileName.EndsWith(".dfq", true, null) || fileName.EndsWith(".dfd", true, null) || fileName.EndsWith(".dfx", true, null))
                fileName = fileName.Remove(fileName.Length - 4, 4);

            // create directory if the folder isn't exist.
            string path = Path.GetDirectoryName(fileName);
            // Earlier steps: with one entry or fewer, nothing is written. An empty name is
            // replaced by createFileName. A trailing .dfq, .dfd or .dfx, compared without regard
            // to case, is removed so the extension can be added per file type; for example
            // "C:\out\Run1.DFQ" becomes "C:\out\Run1". Only a missing directory is created here. A
            // bare file name has an empty directory part, so this step is skipped for it.
            if (!string.IsNullOrEmpty(path) && !Directory.Exists(path))
                Directory.CreateDirectory(path);

            // File numbers split the characteristics into separate output files. "NONE" produces
            // no file, and "ALL" produces one only when MarkedAll is set.
            List<string> fileNumberList = CharacteristicDataList.GetFileNumberList();
            // Entries marked "ALL" go into every numbered file. Position 0 of this list is
            // dropped, so what gets appended to each group is the "ALL" list from index 1 on.
            PcdQdas_ObjectLibrary.CollectionCharacteristicsData cddAll = CharacteristicDataList.GetCharacteristicDataListByFileNumber("ALL");
            cddAll.RemoveAt(0);

            bool markedAll = CharacteristicDataList.MarkedAll;
            foreach (string fileNumber in fileNumberList)
            {
                if (fileNumber == "NONE") continue;
                // The "ALL" group gets its own file, without a number suffix, only when MarkedAll
                // is true. Otherwise its entries reach the output only by being appended to the
                // numbered groups.
                if (fileNumber == "ALL" && !markedAll) continue;
                PcdQdas_ObjectLibrary.CollectionCharacteristicsData characteristicDataList = CharacteristicDataList.GetCharacteristicDataListByFileNumber(fileNumber);
                // Appending places the shared entries after the group's own entries, so their
                // display indices follow those of the group. The group list is fetched anew for
                // each file number.
                if (fileNumber != "ALL") characteristicDataList.AddRange(cddAll);

                // Setting the encoding of the QDAS data
                Encoding encoding;
                // The encoding depends only on the settings, so every file of one call uses the
                // same encoding. ANSI maps to Encoding.Default, and an unknown value falls back to
                // UTF-8, like the explicit UTF8 case.
                switch (InterfaceSettings.Encoding)
                {
                    case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumEncodingType.ANSI:
                        encoding = Encoding.Default;
                        break;
                    case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumEncodingType.UNICODE:
                        encoding = Encoding.Unicode;
                        break;
                    case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumEncodingType.UTF8:
                        encoding = Encoding.UTF8;
                        break;
                    default:
                        encoding = Encoding.UTF8;
                        break;
                }
                // The "ALL" file carries no suffix. Example: base "C:\q\Part" with file number "2"
                // gives "C:\q\Part2.dfq", and the "ALL" group gives "C:\q\Part.dfq".
                string currentFileName = fileNumber == "ALL" ? "" : fileNumber;

                // For DFD_DFX the value file is written before the description file. Any other
                // file type throws on the first group that is not skipped.
                switch (fileType)
                {
                    case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileType.DFQ:
                        writeDfqFile(fileName + currentFileName + ".dfq", PartData, characteristicDataList, encoding);
                        break;
                    case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileType.DFD_DFX:
                        writeDfxFile(fileName + currentFileName + ".dfx", characteristicDataList, encoding);
                        writeDfdFile(fileName + currentFileName + ".dfd", PartData, characteristicDataList, encoding);
                        break;
                    default:
                        throw new ArgumentOutOfRangeException(nameof(fileType), fileType, null);
                }
            }
        }

        #region Method to write DFD File

        /// <summary>
        /// Writes the description file for one group at most once. If the file already exists, the
        /// method returns at once, so later calls leave it unchanged while the matching DFX file
        /// keeps growing. The layout is the K0100 count, then the part keys, then, for each written
        /// characteristic, a fixed sequence of K-numbers tagged with "/index".
        /// </summary>
        private void writeDfdFile(string fileName, PcdQdas_ObjectLibrary.classPartData partData, PcdQdas_ObjectLibrary.CollectionCharacteristicsData characteristicDataList, Encoding encoding)
        {
            if (File.Exists(fileName)) return;

            // The append flag is false. The existence check above has already returned for an
            // existing file.
            StreamWriter sw = new StreamWriter(fileName, false, encoding);

            // The writer is closed in finally, so a failing key write does not leave the file
            // open.
            try
            {
                // Writing Master Data - Number of Measured Dimensions
                int numberOfMeasuredDimensions = InterfaceSettings.IncludeUnmeasuredDimensions
                    ? characteristicDataList.Count - 1
                    : characteristicDataList.Count(charData => charData.Executed);
                // K0100 holds the characteristic count. With unmeasured entries included, it is
                // the list size minus one for entry 0. Otherwise it counts every entry whose
                // Executed is true, entry 0 included if executed. Example: 5 entries with entries
                // 1, 3 and 4 executed and entry 0 not give 3; with unmeasured included they give
                // 4.
                sw.WriteLine("K0100" + " " + numberOfMeasuredDimensions);

                // Writing Part Data
                foreach (string keyName in QdasExportService.SupportedPartDataKeyList)
                {
                    // Part keys are written in the order of QdasExportService's list.
                    // writeKeyPartData drops keys that are disabled, null or blank after
                    // reduction.
                    writeKeyPartData(sw, keyName, partData);
                }

                // Writing Measured Dimension Data by Key
                int displayIndex = 0;
                // displayIndex counts written entries only. Entry 0 gets 0, and each entry that
                // passes the filter gets the next number, so skipped entries leave no gaps.
                // Example: with entries 2 and 4 unexecuted and excluded, entries 0, 1, 3 and 5 get
                // indices 0, 1, 2 and 3.
                for (int charDataIndex = 0; charDataIndex < characteristicDataList.Count; charDataIndex++)
                {
                    // Writing only executed dimension if including unmeasured dimension is not enabled.
                    if (charDataIndex != 0 && !InterfaceSettings.IncludeUnmeasuredDimensions && !characteristicDataList[charDataIndex].Executed) continue;

                    // Writing "Statistics Common Data (Characteristic)" only for characteristic with number 0
                    if (charDataIndex == 0)
                    {
                        // Entry 0 writes these five statistic keys at index 0 before its main
                        // block. The main block then writes all keys for entry 0 at index 0, these
                        // five included.
                        writeKeyCharacteristicData(sw, "K2202", characteristicDataList[0], 0);
                        writeKeyCharacteristicData(sw, "K2205", characteristicDataList[0], 0);
                        writeKeyCharacteristicData(sw, "K2220", characteristicDataList[0], 0);
                        writeKeyCharacteristicData(sw, "K2221", characteristicDataList[0], 0);
                        writeKeyCharacteristicData(sw, "K2222", characteristicDataList[0], 0);
                    }

                    // General Information & Identification
                    writeKeyCharacteristicData(sw, "K2001", characteristicDataList[charDataIndex], displayIndex);
                    // Each key goes through writeKeyCharacteristicData. That method writes nothing
                    // for a null value, a disabled key or text that ends up blank, so this
                    // sequence is the maximum set, and its order is the output order.
                    writeKeyCharacteristicData(sw, "K2002", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2003", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2004", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2005", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2006", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2007", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2008", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2009", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2015", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2016", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2022", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2030", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2031", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2043", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2060", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2061", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2062", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2063", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2064", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2065", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2066", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2067", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2068", characteristicDataList[charDataIndex], displayIndex);

                    // Tolerance and Classification Data
                    writeKeyCharacteristicData(sw, "K2092", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2093", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2095", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2096", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2097", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2100", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2101", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2110", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2111", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2112", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2113", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2114", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2115", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2120", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2121", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2130", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2131", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2142", characteristicDataList[charDataIndex], displayIndex);

                    // Statistics Common Data (Characteristic)
                    writeKeyCharacteristicData(sw, "K2202", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2203", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2205", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2216", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2220", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2221", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2222", characteristicDataList[charDataIndex], displayIndex);

                    // Attribut transformation
                    writeKeyCharacteristicData(sw, "K2211", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2212", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2243", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2244", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2245", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2246", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2281", characteristicDataList[charDataIndex], displayIndex);

                    // Relations
                    writeKeyCharacteristicData(sw, "K2301", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2302", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2303", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2311", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2312", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2320", characteristicDataList[charDataIndex], displayIndex);

                    // General Measurement Data
                    writeKeyCharacteristicData(sw, "K2401", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2402", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2403", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2404", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2406", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2407", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2408", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2409", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2410", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2411", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2415", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2434", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2440", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2505", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2506", characteristicDataList[charDataIndex], displayIndex);

                    // Measurement Equipment
                    writeKeyCharacteristicData(sw, "K2630", characteristicDataList[charDataIndex], displayIndex);

                    // Get Characteristic Value
                    writeKeyCharacteristicData(sw, "K2802", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2810", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2812", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2820", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2822", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2830", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2832", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2840", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2842", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2850", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2852", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2860", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2862", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2870", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2872", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2880", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2882", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2890", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2892", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2900", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K2991", characteristicDataList[charDataIndex], displayIndex);

                    // Functions of the Characteristic 1
                    writeKeyCharacteristicData(sw, "K5001", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K5002", characteristicDataList[charDataIndex], displayIndex);

                    // Functions of the Second Characteristic 2
                    writeKeyCharacteristicData(sw, "K5101", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K5102", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K5103", characteristicDataList[charDataIndex], displayIndex);

                    // Functions of the Second Characteristic 3
                    writeKeyCharacteristicData(sw, "K5111", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K5112", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K5113", characteristicDataList[charDataIndex], displayIndex);

                    // Standard Deviation (short term)
                    writeKeyCharacteristicData(sw, "K8010", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8011", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8012", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8013", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8014", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8015", characteristicDataList[charDataIndex], displayIndex);

                    // Standard Deviation (total)
                    writeKeyCharacteristicData(sw, "K8110", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8111", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8112", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8113", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8114", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8115", characteristicDataList[charDataIndex], displayIndex);

                    // Specific Characteristic Values
                    writeKeyCharacteristicData(sw, "K8500", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8501", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8502", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8503", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8504", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8505", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8507", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8520", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8521", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8522", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8523", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8600", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8610", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8611", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8612", characteristicDataList[charDataIndex], displayIndex);
                    writeKeyCharacteristicData(sw, "K8613", characteristicDataList[charDataIndex], displayIndex);
                    // Reached only by entries that were not skipped, which keeps the indices of
                    // written entries contiguous.
                    displayIndex++;
                }
            }
            finally
            {
                // Closing flushes the buffered lines and releases the file, also when a key write
                // has thrown.
                sw.Close();
            }
        }

        #endregion

        #region Method to write DFX File

        /// <summary>
        /// Writes measured values for one group and appends to an existing file, so each call adds
        /// another set of values. In KFieldsFormat every key of SupportedValueKeyList is written
        /// for each included entry as key, "/index", the study prefix and the value.
        /// LineByLineFormat writes a single inline line. Any other format writes nothing but still
        /// creates or opens the file.
        /// </summary>
        private void writeDfxFile(string fileName, PcdQdas_ObjectLibrary.CollectionCharacteristicsData characteristicDataList, Encoding encoding)
        {
            bool isFileExists = File.Exists(fileName);
            StreamWriter streamWriter = new StreamWriter(fileName, isFileExists, encoding);

            try
            {
                switch (InterfaceSettings.QdasFileFormat)
                {
                    case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileFormat.KFieldsFormat:
                        // Value indices start at 1 because entry 0 is written separately at the
                        // end with index 0. Example: with entries 1 and 3 included and entry 2
                        // excluded, they get 1 and 2, the same numbers the DFD writer gives them
                        // under the same filter.
                        int displayIndex = 1;
                        // StandardProduction yields an empty prefix, so lines read like "K0001/1
                        // 12.345" with no study fields.
                        string studyPrefix = createStudyPrefix(PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.StandardProduction);
                        foreach (PcdQdas_ObjectLibrary.classCharacteristicData characteristicData in characteristicDataList)
                        {
                            // Entry 0 is recognised by comparing each entry with
                            // characteristicDataList[0] and is left for the final loop.
                            if (characteristicData == characteristicDataList[0]) continue;
                            if (!InterfaceSettings.IncludeUnmeasuredDimensions && !characteristicData.Executed) continue;
                            foreach (string keyName in QdasExportService.SupportedValueKeyList)
                            {
                                writeKeyValueData(streamWriter, keyName, characteristicData, displayIndex, studyPrefix);
                            }
                            displayIndex++;
                        }
                        foreach (string keyName in QdasExportService.SupportedValueKeyList)
                        {
                            // Entry 0's values come last, under index 0.
                            writeKeyValueData(streamWriter, keyName, characteristicDataList[0], 0, studyPrefix);
                        }
                        break;
                    case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileFormat.LineByLineFormat:
                        // The inline writer applies the same Executed filter and skips entry 0
                        // itself.
                        writeInlineValueData(streamWriter, characteristicDataList);
                        break;
                }
            }
            finally
            {
                // Closing flushes the appended values, also when a write has thrown.
                streamWriter.Close();
            }
        }

        #endregion

        #region Method to write DFQ File

        /// <summary>
        /// A DFQ file holds both description and values. The description part (K0100, part keys and
        /// characteristic keys) is written only when the file does not exist yet. The value block
        /// that follows it runs on every call, so repeated exports append new values under the
        /// description written the first time.
        /// </summary>
        private void writeDfqFile(string fileName, PcdQdas_ObjectLibrary.classPartData partData, PcdQdas_ObjectLibrary.CollectionCharacteristicsData characteristicDataList, Encoding encoding)
        {
            bool isFileExists = File.Exists(fileName);
            StreamWriter streamWriter = new StreamWriter(fileName, isFileExists, encoding);

            try
            {
                if (!isFileExists)
                {
                    int numberOfMeasuredDimensions = InterfaceSettings.IncludeUnmeasuredDimensions
                        ? characteristicDataList.Count - 1
                        : characteristicDataList.Count(charData => charData.Executed);
                    // Same count rule as in the DFD file: list size minus one when unmeasured
                    // entries are included, otherwise the number of executed entries.
                    streamWriter.WriteLine("K0100" + " " + numberOfMeasuredDimensions);

                    foreach (string keyName in QdasExportService.SupportedPartDataKeyList)
                    {
                        writeKeyPartData(streamWriter, keyName, partData);
                    }

                    int displayIndex = 0;
                    // As in the DFD loop, entry 0 is exempt from the Executed filter. Here that is
                    // done by placing the filter in the else branch of the entry-0 test.
                    for (int charDataIndex = 0; charDataIndex < characteristicDataList.Count; charDataIndex++)
                    {
                        // Writing "Statistics Common Data (Characteristic)" only for characteristic with number 0
                        if (charDataIndex == 0)
                        {
                            writeKeyCharacteristicData(streamWriter, "K2202", characteristicDataList[0], 0);
                            writeKeyCharacteristicData(streamWriter, "K2205", characteristicDataList[0], 0);
                            writeKeyCharacteristicData(streamWriter, "K2220", characteristicDataList[0], 0);
                            writeKeyCharacteristicData(streamWriter, "K2221", characteristicDataList[0], 0);
                            writeKeyCharacteristicData(streamWriter, "K2222", characteristicDataList[0], 0);
                        }
                        // Writing only executed dimension if including unmeasured dimension is not enabled.
                        else if (!InterfaceSettings.IncludeUnmeasuredDimensions && !characteristicDataList[charDataIndex].Executed) continue;


                        // Same key sequence and the same contiguous display numbering as the DFD
                        // writer. Each key is still gated by writeKeyCharacteristicData.
                        writeKeyCharacteristicData(streamWriter, "K2001", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2002", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2003", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2004", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2005", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2006", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2007", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2008", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2009", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2015", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2016", characteristicDataList[charDataIndex], displayIndex);
                        // K2020 is in the DFQ sequence only, not in the DFD one.
                        writeKeyCharacteristicData(streamWriter, "K2020", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2022", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2030", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2031", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2043", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2060", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2061", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2062", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2063", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2064", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2065", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2066", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2067", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2068", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2092", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2093", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2095", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2096", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2097", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2100", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2101", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2110", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2111", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2112", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2113", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2114", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2115", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2120", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2121", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2130", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2131", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2142", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2202", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2203", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2205", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2216", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2220", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2221", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2222", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2211", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2212", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2243", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2244", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2245", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2246", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2281", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2301", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2302", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2303", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2311", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2312", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2320", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2401", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2402", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2403", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2404", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2406", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2407", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2408", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2409", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2410", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2411", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2415", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2434", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2440", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2505", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2506", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2630", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2802", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2810", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2812", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2820", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2822", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2830", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2832", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2840", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2842", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2850", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2852", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2860", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2862", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2870", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2872", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2880", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2882", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2890", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2892", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2900", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K2991", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K5001", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K5002", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K5101", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K5102", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K5103", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K5111", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K5112", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K5113", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8010", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8011", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8012", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8013", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8014", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8015", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8110", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8111", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8112", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8113", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8114", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8115", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8500", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8501", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8502", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8503", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8504", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8505", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8507", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8520", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8521", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8522", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8523", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8600", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8610", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8611", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8612", characteristicDataList[charDataIndex], displayIndex);
                        writeKeyCharacteristicData(streamWriter, "K8613", characteristicDataList[charDataIndex], displayIndex);
                        // Counts only entries that were actually written, keeping the indices in
                        // step with the value block below.
                        displayIndex++;
                    }
                }
                {
                    // The value layout depends on QdasFileFormat. Format values other than the two
                    // cases write no values at all.
                    switch (InterfaceSettings.QdasFileFormat)
                    {
                        case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileFormat.KFieldsFormat:
                            // Indices start at 1, and entry 0 is written last with index 0, the
                            // same scheme as writeDfxFile. This keeps the values matched to the
                            // indices used in the description part.
                            int displayIndex = 1;
                            string studyPrefix = createStudyPrefix(PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.StandardProduction);
                            foreach (PcdQdas_ObjectLibrary.classCharacteristicData characteristicData in characteristicDataList)
                            {
                                if (characteristicData == characteristicDataList[0]) continue;
                                if (!InterfaceSettings.IncludeUnmeasuredDimensions && !characteristicData.Executed) continue;
                                foreach (string keyName in QdasExportService.SupportedValueKeyList)
                                {
                                    writeKeyValueData(streamWriter, keyName, characteristicData, displayIndex, studyPrefix);
                                }
                                displayIndex++;
                            }
                            foreach (string keyName in QdasExportService.SupportedValueKeyList)
                            {
                                writeKeyValueData(streamWriter, keyName, characteristicDataList[0], 0, studyPrefix);
                            }
                            break;
                        case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileFormat.LineByLineFormat:
                            // Line-by-line format first writes the inline keys as one line, then
                            // writes the remaining value keys in K-field form.
                            writeInlineValueData(streamWriter, characteristicDataList);
                            foreach (string keyName in QdasExportService.SupportedValueKeyList)
                            {
                                // In next foreach loop, keys from supportedInlineValueKeys are skipped
                                // because writeInlineValueData above handles supportedInlineValueKeys.
                                if (supportedInlineValueKeys.Contains(keyName)) continue;

                                // valueIndex counts entry 0 and the entries written, so it
                                // matches the display indices used in the description.
                                int valueIndex = 0;
                                // Each key scans all entries with its own counter, so these lines
                                // are grouped by key rather than by characteristic. Example: for a
                                // key with values on entries 0 and 2 and a null on entry 1, lines
                                // with indices 0 and 2 are written.
                                foreach (PcdQdas_ObjectLibrary.classCharacteristicData characteristicData in characteristicDataList)
                                {
                                    // Entry 0 always passes this filter. Any other entry needs
                                    // Executed unless unmeasured entries are included. Unlike the
                                    // K-field branch, entry 0 is visited first here but still gets
                                    // index 0.
                                    if (characteristicData != characteristicDataList[0] && !InterfaceSettings.IncludeUnmeasuredDimensions && !characteristicData.Executed) continue;
                                    // Only non-null values are written, but the index still
                                    // advances, so positions stay aligned with the display indices.
                                    if (characteristicData.GetPropertyValue(keyName) != null)
                                        writeKeyValueData(streamWriter, keyName, characteristicData, valueIndex, "");
                                    valueIndex++;
                                }
                            }
                            break;
                    }
                }
            }
            finally
            {
                // Closing flushes both the description lines and the appended values.
                streamWriter.Close();
            }
        }

        #endregion

        #region Helper method about write key

        /// <summary>
        /// Writes one part key as the key name, a space and the value, with no display index.
        /// Nothing is written when the value is null, the key is disabled, or the reduced text is
        /// blank. With PredefinedValue set, the text before the first '|' is kept only when no
        /// catalog is configured; a non-blank catalog leaves the value empty, so the key is
        /// omitted.
        /// </summary>
        private void writeKeyPartData(StreamWriter sw, string keyName, PcdQdas_ObjectLibrary.classPartData partData)
        {
            if (partData.GetPropertyValue(keyName) == null || KeyFieldsSettings.Search(keyName).Status == false) return;

            string value = string.Empty;

            if (KeyFieldsSettings.Search(keyName).PredefinedValue)
            {
                if (KeyFieldsSettings.Search(keyName).Catalog == null)
                {
                    // Example: "3|Turned part" becomes "3". Text without '|' is kept whole, but
                    // trimmed.
                    value = partData.GetPropertyValue(keyName).ToString().Split('|')[0].Trim();
                }
                else if (KeyFieldsSettings.Search(keyName).Catalog.Trim() == "")
                {
                    value = partData.GetPropertyValue(keyName).ToString().Split('|')[0].Trim();
                }
            }
            else
            {
                value = partData.GetPropertyValue(keyName).ToString();
                if (KeyFieldsSettings.Search(keyName).Catalog != null && KeyFieldsSettings.Search(keyName).Catalog.Trim() != "")
                {
                    // Without PredefinedValue, a configured catalog reduces "(12) Lathe" to "12".
                    // Text that does not start with '(' passes through unchanged.
                    value = parseValueFromCatalogValueString(value);
                }
            }

            // On the non-catalog path the value is written untrimmed, so inner and outer spaces
            // stay. Only a blank result is dropped.
            if (value.Trim() != "") sw.WriteLine(keyName + " " + value);
        }

        /// <summary>
        /// Applies the same reduction rules as writeKeyPartData, with the key field looked up once
        /// into keyField. The line adds "/displayIndex" after the key, for example "K2001/3 value".
        /// </summary>
        private void writeKeyCharacteristicData(StreamWriter sw, string keyName, PcdQdas_ObjectLibrary.classCharacteristicData charData, int displayIndex)
        {
            if (charData.GetPropertyValue(keyName) == null || KeyFieldsSettings.Search(keyName).Status == false) return;

            string value = string.Empty;

            PcdQdas_ObjectLibrary.classKeyField keyField = KeyFieldsSettings.Search(keyName);
            if (keyField.PredefinedValue)
            {
                if (keyField.Catalog == null)
                {
                    value = charData.GetPropertyValue(keyName).ToString().Split('|')[0].Trim();
                }
                else if (keyField.Catalog.Trim() == "")
                {
                    value = charData.GetPropertyValue(keyName).ToString().Split('|')[0].Trim();
                }
            }
            else
            {
                value = charData.GetPropertyValue(keyName).ToString();
                if (keyField.Catalog != null && keyField.Catalog.Trim() != "")
                {
                    value = parseValueFromCatalogValueString(value);
                }
            }

            if (value.Trim() != "") sw.WriteLine(keyName + "/" + displayIndex + " " + value);
        }

        /// <summary>
        /// Variant for value keys. Here PredefinedValue always reduces to the text before '|',
        /// whether or not a catalog is set, and the written value is trimmed. The study prefix
        /// follows the index directly; a Type2 prefix would give "K0001/1/0/4/2/1 value". Every
        /// caller in this class passes an empty prefix.
        /// </summary>
        private void writeKeyValueData(StreamWriter sw, string keyName, PcdQdas_ObjectLibrary.classCharacteristicData charData, int displayIndex, string sudyPrefix)
        {
            if (charData.GetPropertyValue(keyName) == null || KeyFieldsSettings.Search(keyName).Status == false) return;

            string value;

            PcdQdas_ObjectLibrary.classKeyField keyField = KeyFieldsSettings.Search(keyName);
            if (keyField.PredefinedValue)
            {
                value = charData.GetPropertyValue(keyName).ToString().Split('|')[0].Trim();
            }
            else
            {
                value = charData.GetPropertyValue(keyName).ToString();
                if (keyField.Catalog != null && keyField.Catalog.Trim() != "")
                {
                    value = parseValueFromCatalogValueString(value);
                }
            }

            if (value.Trim() != "") sw.WriteLine(keyName + "/" + displayIndex + sudyPrefix + " " + value.Trim());
        }
        #endregion
        #region Helper methods for Inline Value
        /// <summary>
        /// Produces one field of the inline line. K0001, K0002 and K0004 come from the
        /// characteristic itself, and the direct cast needs their values to be strings or null.
        /// Every other key prefers entry 0's value, then the characteristic's own, then an empty
        /// string. Status is not checked here, so a disabled key in the middle of the list still
        /// fills its position.
        /// </summary>
        private string getInlineValueString(string key, PcdQdas_ObjectLibrary.classCharacteristicData characteristic, PcdQdas_ObjectLibrary.classCharacteristicData characteristicForAll)
        {
            string value;

            // K0001, K0002, and K0004 are taken from the characteristic itself.
            if (key == "K0001" || key == "K0002" || key == "K0004")
            {
                value = (string)characteristic.GetPropertyValue(key);
            }
            else
            {
                // Other keys use the value in "ALL" first, if possible.
                object allValue = characteristicForAll.GetPropertyValue(key);
                // Example: if entry 0 and the characteristic both hold a K0006 value, entry 0's
                // value is used. If entry 0's value is null, the characteristic's value is used.
                value = allValue != null ? allValue.ToString() : characteristic.GetPropertyValue(key)?.ToString() ?? "";
            }

            // Handle Properties with Catalog.
            if (!string.IsNullOrEmpty(value))
            {
                // Catalog handling follows writeKeyPartData, with one difference: a predefined key
                // with a non-blank catalog keeps its full text instead of becoming empty.
                if (KeyFieldsSettings.Search(key).PredefinedValue)
                {
                    if (KeyFieldsSettings.Search(key).Catalog == null)
                    {
                        value = value.Split('|')[0].Trim();
                    }
                    else if (KeyFieldsSettings.Search(key).Catalog.Trim() == "")
                    {
                        value = value.Split('|')[0].Trim();
                    }
                }
                else if (KeyFieldsSettings.Search(key).Catalog != null && KeyFieldsSettings.Search(key).Catalog.Trim() != "")
                {
                    value = parseValueFromCatalogValueString(value);
                }
            }

            // The '#' is added even when the value is empty, so this field is at least "#".
            if (key == "K0006")
                value = "#" + value;

            // A null from the cast of K0001, K0002 or K0004 is returned unchanged, and the "{0}"
            // format in the caller writes it as nothing.
            return value;
        }

        /// <summary>
        /// Trims the inline key list from the end. Walking back from the last key, disabled keys
        /// are removed until the first enabled one is met. The loop stops before index 0, so K0001
        /// always stays. Example: with K0012 and K0011 disabled and K0010 enabled, the list ends at
        /// K0010, and a disabled K0008 before it is kept, so later fields keep their positions.
        /// </summary>
        private List<string> getValidInlineValueKeys()
        {
            var validInlineValueKeys = new List<string>();

            // Copy Supported Inline Value Keys
            // Because we cannot remove supportedInlineValueKeys
            validInlineValueKeys.AddRange(supportedInlineValueKeys);

            // Remove trailing Inline Value Keys which are not enabled
            for (int i = supportedInlineValueKeys.Count - 1; i > 0; i--)
            {
                string key = supportedInlineValueKeys[i];
                if (KeyFieldsSettings.Search(key).Status)
                    break;
                // Removing by value is enough here, because the list holds each key once.
                validInlineValueKeys.Remove(key);
            }

            return validInlineValueKeys;
        }

        /// <summary>
        /// Writes all included characteristics on one line. Each characteristic's fields are joined
        /// by AdditionalDataSeparator and followed by CharacteristicsSeparator, and one line end
        /// closes the line after the last characteristic. Example with three valid keys: v1,
        /// separator, v2, separator, v3, then the characteristic separator, repeated for each
        /// entry. Entry 0 writes no fields of its own but supplies shared values through
        /// getInlineValueString.
        /// </summary>
        private void writeInlineValueData(StreamWriter sw, PcdQdas_ObjectLibrary.CollectionCharacteristicsData characteristics)
        {
            List<string> validInlineValueKeys = getValidInlineValueKeys();

            // Write the data from the Characteristics
            foreach (PcdQdas_ObjectLibrary.classCharacteristicData characteristic in characteristics)
            {
                if (characteristic == characteristics[0]) continue;
                if (!InterfaceSettings.IncludeUnmeasuredDimensions && !characteristic.Executed) continue;

                foreach (string key in validInlineValueKeys)
                {
                    string value = getInlineValueString(key, characteristic, characteristics[0]);

                    sw.Write("{0}", value);

                    // The last field is found by comparing each key with the final list element.
                    // Keys are distinct, so only the last field goes without a separator.
                    if (key != validInlineValueKeys[validInlineValueKeys.Count - 1])
                        sw.Write("{0}", AdditionalDataSeparator);

                }
                sw.Write(CharacteristicsSeparator);
            }

            // The line end is written even when no characteristic passed the filter, which leaves
            // an empty line in the file.
            sw.Write(LineEndIdentification);
        }

        #endregion

        #endregion

        #region Helper method for configuration parsing

        /// <summary>
        /// Extracts the code from catalog text of the form "(code) description". The input is
        /// trimmed, and if it starts with '(' and contains ')', the text between '(' and the first
        /// ')' is returned. Example: "(17) Drill" gives "17". A ')' directly after '(' yields no
        /// code. Other text comes back trimmed. A blank input, which has no index 0, throws
        /// internally, and the trimmed input is returned instead.
        /// </summary>
        private static string parseValueFromCatalogValueString(string value)
        {
            string v;
            try
            {
                value = value.Trim();
                if (value[0] == '(' && value.Contains(")"))
                {
                    int index = value.IndexOf(")", System.StringComparison.Ordinal);
                    v = index > 1 ? value.Substring(1, index - 1) : "";
                }
                else v = value;
            }
            catch (Exception)
            {
                // use original value in case of exception
                return value;
            }
            return v;
        }

        #endregion

        #region Helper method for print study prefix

        /// <summary>
        /// Builds the suffix placed after the display index for study data; it always begins "/0"
        /// when non-empty. Example for Type2 with part "4", trial "2" and operator "1": "/0/4/2/1".
        /// Optional arguments default to empty, so Type3 with defaults gives "/0//".
        /// Production-like types give an empty prefix, and a value outside the listed cases throws.
        /// </summary>
        private string createStudyPrefix(PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes currentStudyType
            , string currentPart = "", string currentOperator = "", string currentTrial = "", string currentRefMeas = "")
        {
            string result;
            switch (currentStudyType)
            {
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.Type1:
                    result = "/0/0/1/1/" + currentRefMeas;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.Type2:
                    result = "/0/" + currentPart + "/" + currentTrial + "/" + currentOperator;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.Type3:
                    result = "/0/" + currentPart + "/" + currentTrial;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.GM1:
                    result = "/0/" + currentPart + "/1/" + currentOperator + "/" + currentRefMeas;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.GM2:
                    result = "/0/" + currentPart + "/" + currentTrial + "/" + currentOperator + "/" + currentRefMeas;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.GM3:
                    result = "/0/" + currentPart + "/" + currentTrial + "/1/" + currentRefMeas;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.Linearity:
                    result = "/0/" + currentPart + "/" + currentTrial + "/1/" + currentRefMeas;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.Stability:
                    result = "/0/" + currentPart + "/" + currentTrial;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.AttributeStudy:
                    result = "/0/" + currentPart + "/" + currentTrial + "/" + currentOperator + "/" + currentRefMeas;
                    break;
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.StandardProduction:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.SpecialCheck:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.PreRunTest1Part:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.PreRunTest5Parts:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.ColdStartTest:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.ToolChange:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.Ford4:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.Ford5:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.ProcessCapability:
                case PcdQdas_ObjectLibrary.classStudy.EnumStudyTypes.SpecialStudy:
                    result = "";
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(currentStudyType), currentStudyType, null);
            }

            return result;
        }

        #endregion

        #region Helper methods for file name

        /// <summary>
        /// Maps the separator setting to the text placed between file-name segments. Empty joins
        /// segments directly, and an unknown value throws.
        /// </summary>
        private string getFileNameSeparator(PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumSeparator enumFileNameSeparator)
        {
            string value;
            switch (enumFileNameSeparator)
            {
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumSeparator.OneHyphen:
                    value = "-";
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumSeparator.TwoHyphens:
                    value = "--";
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumSeparator.ThreeHyphens:
                    value = "---";
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumSeparator.OneUnderline:
                    value = "_";
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumSeparator.TwoUnderlines:
                    value = "__";
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumSeparator.ThreeUnderlines:
                    value = "___";
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumSeparator.Empty:
                    value = "";
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(enumFileNameSeparator), enumFileNameSeparator, null);
            }
            return value;
        }

        /// <summary>
        /// Returns the text of one file-name segment. The statistics file is deserialized on each
        /// call, even for date, time and empty segments, so createFileName reads it five times per
        /// generated name. Part name, revision and serial number come from that file's part data
        /// and may be null or empty; createFileName skips such a segment.
        /// </summary>
        private string getFileNameSegment(PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFileName enumFileNameSegment)
        {
            var value = "";
            ExecutionTransaction executionTransaction = ExecutionTransaction.XmlDeserializeQdasData(StatisticsDataFileName);
            switch (enumFileNameSegment)
            {
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFileName.Date_:
                    DateTime date = DateTime.Now;
                    // Local date in year-month-day order with hyphens, so generated names sort by
                    // date as plain text.
                    value = date.Date.ToString("yyyy-MM-dd");
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFileName.PartName:
                    value = executionTransaction.PartData.PartName;
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFileName.RevisionNumber:
                    value = executionTransaction.PartData.RevisionNumber;
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFileName.SerialNumber:
                    value = executionTransaction.PartData.SerialNumber;
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFileName.Time_:
                    date = DateTime.Now;
                    // 24-hour local time with hyphens, since Windows does not allow ':' in file
                    // names. It is read separately from the date segment.
                    value = date.ToString("HH-mm-ss");
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFileName.Empty:
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(enumFileNameSegment), enumFileNameSegment, null);
            }
            return value;
        }

        /// <summary>
        /// Generates a path without extension for write. The folder comes from the settings, and
        /// UserInterface and unknown values fall back to DefaultFolder. InterfaceFileNameRule
        /// builds the name from up to five segments and an optional counter; otherwise
        /// TracefieldFileNameRule takes it from a trace field. With neither rule, only the folder
        /// and a trailing backslash are returned, so write names the files by file-number suffix
        /// and extension alone.
        /// </summary>
        private string createFileName()
        {
            string folder;
            switch (InterfaceSettings.FolderSetting)
            {
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFolder.DefaultFolder:
                    folder = InterfaceSettings.DefaultFolder;
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFolder.PartProgramFolder:
                    folder = MeasurementRoutineFolder;
                    break;
                case PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumFolder.UserInterface:
                default:
                    folder = InterfaceSettings.DefaultFolder;
                    break;
            }

            // The trailing backslash also serves as a marker. Later steps add a separator only
            // when the path does not end with it, so no separator comes before the first name
            // part.
            var path = folder + "\\";

            if (InterfaceSettings.InterfaceFileNameRule)
            {
                var separator = getFileNameSeparator(InterfaceSettings.FileNameSeparator);
                var segment1 = getFileNameSegment(InterfaceSettings.FileNameSegment1);
                var segment2 = getFileNameSegment(InterfaceSettings.FileNameSegment2);
                var segment3 = getFileNameSegment(InterfaceSettings.FileNameSegment3);
                var segment4 = getFileNameSegment(InterfaceSettings.FileNameSegment4);
                var segment5 = getFileNameSegment(InterfaceSettings.FileNameSegment5);

                // Example: segments "PartA", empty, "R2", empty, empty with "_" give
                // "folder\PartA_R2". A null or empty segment is skipped together with its
                // separator.
                if (!string.IsNullOrEmpty(segment1)) path += segment1;
                if (!string.IsNullOrEmpty(segment2))
                {
                    if (path.Substring(path.Length - 1, 1) != "\\") path += separator;
                    path += segment2;
                }
                if (!string.IsNullOrEmpty(segment3))
                {
                    if (path.Substring(path.Length - 1, 1) != "\\") path += separator;
                    path += segment3;
                }
                if (!string.IsNullOrEmpty(segment4))
                {
                    if (path.Substring(path.Length - 1, 1) != "\\") path += separator;
                    path += segment4;
                }
                if (!string.IsNullOrEmpty(segment5))
                {
                    if (path.Substring(path.Length - 1, 1) != "\\") path += separator;
                    path += segment5;
                }

                string segments = segment1 + segment2 + segment3 + segment4 + segment5;
                // A counter is added when requested or when every segment is empty. With all
                // segments empty and 0001 free, the result is "folder\0001".
                if (InterfaceSettings.Use4DigitsCounter || string.IsNullOrEmpty(segments))
                {
                    if (path.Substring(path.Length - 1, 1) != "\\") path += separator;

                    // The counter takes the first number from 0001 to 9999 that is free for all of
                    // .dfq, .dfd and .dfx, with every file number appended. If every number is
                    // taken, no counter is added.
                    List<string> fileNumberList = CharacteristicDataList.GetFileNumberList();
                    // Example: with file numbers "1" and "2", and only "Part_0001.dfq" existing,
                    // 0001 is rejected. "Part_0002" is chosen if none of Part_0002, Part_00021 and
                    // Part_00022 exists as .dfq, .dfd or .dfx. If all 9999 numbers are taken, the
                    // path ends with the separator.
                    for (var i = 1; i < 10000; i++)
                    {
                        string counter = i.ToString("0000");
                        bool isFree = true;
                        foreach (string fileNumber in fileNumberList.Concat(new[] { "ALL" }))
                        {
                            string suffix = fileNumber == "ALL" ? "" : fileNumber;
                            string pathDfq = path + counter + suffix + ".dfq";
                            string pathDfd = path + counter + suffix + ".dfd";
                            string pathDfx = path + counter + suffix + ".dfx";
                            if (File.Exists(pathDfq) || File.Exists(pathDfd) || File.Exists(pathDfx))
                            {
                                isFree = false;
                                break;
                            }
                        }
                        if (isFree)
                        {
                            path += counter;
                            break;
                        }
                    }
                }
            }
            else if (InterfaceSettings.TracefieldFileNameRule)
            {
                // The trace-field rule reads the statistics file and takes the first trace field
                // named exactly "FileName" that has a non-empty value. GetFileNameWithoutExtension
                // removes both its extension and any folder part. Without such a field, the name
                // is "Untitled".
                ExecutionTransaction executionTransaction = ExecutionTransaction.XmlDeserializeQdasData(StatisticsDataFileName);
                string value = "Untitled";

                foreach (CommandElement commandElement in executionTransaction.CommandDataList)
                {
                    if (commandElement is TraceFieldCommandElement)
                    {
                        var tracefieldElement = commandElement as TraceFieldCommandElement;
                        if (tracefieldElement.Name == "FileName" && !string.IsNullOrEmpty(tracefieldElement.Value))
                        {
                            value = Path.GetFileNameWithoutExtension(tracefieldElement.Value);
                            break;
                        }
                    }
                }

                path += value;
            }
            return path;
        }
        #endregion
    }
}

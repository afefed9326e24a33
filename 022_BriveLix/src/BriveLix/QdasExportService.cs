namespace BriveLix
{
    using PcdQdas_ObjectLibrary;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;
    using System.IO;
    using BriveLix.PcdmisDataStructure;

    public static class QdasExportService
    {

        #region Read and Import .QdasCfg (Key settings) files
        ////////////////////////////////////////////
        /// <summary>
        /// Reads a file of type 'Qdascfg' and queries the description of Keys
        /// </summary>
        /// <param name="qdasCfgFile">The path and file name of the file of type 'Qdascfg</param>
        /// <param name="status">True/False/All value of status filter</param>
        /// <param name="whereFrom">Field origin preset/reading/enter manually/gage status... of the CatalogData filter</param>
        /// <param name="mandatory">True/False/All value of Mandatory status filter</param>
        /// <param name="predefined">True/False/All status value defined by the Pcdmis dialog box</param>
        /// <param name="searchId">Characters to search by the beginning</param>
        /// <returns></returns>
        public static CollectionKeyFields QueryKeySettingsFromQdasCfgFile(string qdasCfgFile,
            StatusFilterEnum status, WhereFromFilterEnum whereFrom, MandatoryFilterEnum mandatory, 
            PredefinedFilterEnum predefined,string searchId)
        {
            // Every filter set to All lets a key through; True and False keep only keys whose flag
            // matches. whereFrom is compared by its enum member name, so the stored WhereFrom text
            // has to match that name exactly. searchId is a case- and culture-sensitive prefix
            // match, and an empty searchId matches every key.
            var result = CollectionKeyFields.XmlDeserializeKeyFields(qdasCfgFile)
                .Where(key => status == StatusFilterEnum.All || key.Status == (status == StatusFilterEnum.True))
                .Where(key => mandatory == MandatoryFilterEnum.All || key.Mandatory == (mandatory == MandatoryFilterEnum.True))
                .Where(key => predefined == PredefinedFilterEnum.All || key.PredefinedValue == (predefined == PredefinedFilterEnum.True))
                .Where(key => whereFrom == WhereFromFilterEnum.All || key.WhereFrom == Enum.GetName(typeof(WhereFromFilterEnum), whereFrom))
                .Where(key => key.Key.StartsWith(searchId));

            // The filtered query is deferred, so the file's keys are copied into a new collection
            // here; the caller then gets a materialised list instead of a query that runs again on
            // each enumeration.
            CollectionKeyFields KeyList = new CollectionKeyFields();
            foreach (var item in result)
            {
                KeyList.Add(item);
            }
            return KeyList;
        }
        /// <summary>
        /// Read the description of Keys from the file Qdas.data
        /// </summary>
        /// <param name="qdasDataFile">The path and file name of the file Qdas.data.xml</param>
        /// <param name="status">True/False/All value of status filter</param>
        /// <param name="whereFrom">Field origin preset/reading/enter manually/gage status... of the CatalogData filter</param>
        /// <param name="mandatory">True/False/All value of Mandatory status filter</param>
        /// <param name="predefined">True/False/All status value defined by the Pcdmis dialog box</param>
        /// <param name="searchId">Characters to search by the beginning</param>
        /// <returns></returns>
        public static CollectionKeyFields QueryKeySettingsFromQdasDataFile(string qdasDataFile,StatusFilterEnum status, WhereFromFilterEnum whereFrom, MandatoryFilterEnum mandatory, PredefinedFilterEnum predefined,string searchId)
        {
            CollectionKeyFields KeyList = new CollectionKeyFields();
            classQdasData qdasData = classQdasData.XmlDeserializeQdasData(qdasDataFile);
            // A data file without key settings gives an empty collection instead of an exception.
            if(qdasData.KeyFieldSettings != null)
            {
                // Uses the same filter chain as QueryKeySettingsFromQdasCfgFile; keep the two in
                // step when a filter changes.
                var result = qdasData.KeyFieldSettings
                .Where(key => status == StatusFilterEnum.All || key.Status == (status == StatusFilterEnum.True))
                .Where(key => mandatory == MandatoryFilterEnum.All || key.Mandatory == (mandatory == MandatoryFilterEnum.True))
                .Where(key => predefined == PredefinedFilterEnum.All || key.PredefinedValue == (predefined == PredefinedFilterEnum.True))
                .Where(key => whereFrom == WhereFromFilterEnum.All || key.WhereFrom == Enum.GetName(typeof(WhereFromFilterEnum), whereFrom))
                .Where(key => key.Key.StartsWith(searchId));
                foreach (var item in result)
                {
                    KeyList.Add(item);
                }
            }
            return KeyList;
        }
        /////////////////////////////////////////////
        #endregion
        #region Implementation of the description of a Key
        /////////////////////////////////////////////
        /// <summary>
        /// It seeks the item with name and value through the name 
        /// </summary>
        /// <param name="keyName">The name of item </param>
        /// <param name="keyFields">Object KeyField list</param>
        /// <returns></returns>
        public static classKeyField SearchKey(string keyName, CollectionKeyFields keyFields)
        {
            return keyFields.Search(keyName);
        }
        /// <summary>
        /// Returns if the key has predefined value or not
        /// </summary>
        /// <param name="keyName">The name of the Qdasfield (key)</param>
        /// <param name="keyFields">Object list of qdasfields (KeyField objects list)</param>
        /// <returns></returns>
        public static bool IsPredefinedValue(string keyName, CollectionKeyFields keyFields)
        {
            // The key is not checked for null here, so a name that Search does not resolve cannot
            // be answered safely; the same holds for the other Is... and Get... lookups.
            return keyFields.Search(keyName).PredefinedValue;
        }
        /// <summary>
        /// Returns if the key has catalog or not
        /// </summary>
        /// <param name="keyName">The name of the Qdasfield (key)</param>
        /// <param name="keyFields">Object list of qdasfields (KeyField objects list)</param>
        /// <returns></returns>
        public static bool IsCatalogValue(string keyName, CollectionKeyFields keyFields)
        {
            // A key counts as having a catalog whenever its Catalog name is neither null nor
            // empty.
            return string.IsNullOrEmpty(keyFields.Search(keyName).Catalog)? false : true;
        }
        /// <summary>
        /// Returns if the key is Mandatory or not
        /// </summary>
        /// <param name="keyName">the name of the Qdasfield (key)</param>
        /// <param name="keyFields">Object list of qdasfields (KeyField objects list)</param>
        /// <returns></returns>
        public static bool IsMandatoryValue(string keyName, CollectionKeyFields keyFields)
        {
            return keyFields.Search(keyName).Mandatory;
        }
        /// <summary>
        /// Returns the maximum length of the key
        /// </summary>
        /// <param name="keyName">The name the Qdasfield name (key)</param>
        /// <param name="keyFields">Object list of qdasfields (KeyField objects list)</param>
        /// <returns></returns>
        public static int GetKeyMaxLength(string keyName, CollectionKeyFields keyFields)
        {
            // -1 is the result when MaxLength is missing or not an integer, so callers must treat
            // it as "no known limit". For example, "20" gives 20 and "" gives -1.
            int nKeyMaxLength = -1;
            if (Int32.TryParse(keyFields.Search(keyName).MaxLength, out int parsedMaxLength))
            {
                nKeyMaxLength = parsedMaxLength;
            }
            return nKeyMaxLength;
        }
        /// <summary>
        /// Returns the data type of the key
        /// </summary>
        /// <param name="keyName">the name of the Qdasfield (key)</param>
        /// <param name="keyFields">Object list of qdasfields (KeyField objects list)</param>
        /// <returns></returns>
        public static classKeyField.EnumDataType GetKeyFieldType(string keyName,CollectionKeyFields keyFields)
        {
            //I3 / I5 / I10 / F / D / AN / S
            string fieldType = keyFields.Search(keyName).FieldType;
            switch (fieldType)
            {
                case "I3":
                    return classKeyField.EnumDataType.I3;
                case "I5":
                    return classKeyField.EnumDataType.I5;
                case "I10":
                    return classKeyField.EnumDataType.I10;
                case "F":
                    return classKeyField.EnumDataType.F;
                case "D":
                    return classKeyField.EnumDataType.D;
                case "AN":
                    return classKeyField.EnumDataType.AN;
                case "S":
                    return classKeyField.EnumDataType.S;
                // An unknown or missing field type is handled as alphanumeric (AN), so a misspelt
                // type fails quietly instead of throwing.
                default:
                    return classKeyField.EnumDataType.AN;
            }
        }
        /// <summary>
        /// Read from QdasDataFile the additional parameters of subcatalog 
        /// </summary>
        /// <param name="qdasDataFile">The path and file name of the file Qdas.data.xml</param>
        /// <returns></returns>
        public static SubCatalogKeys GetSubCatalogKeysFromQdasDataFile(string qdasDataFile)
        {
            SubCatalogKeys subCatalogKeys = new SubCatalogKeys();
            // A missing data file gives an object with default values instead of an exception.
            if(File.Exists(qdasDataFile))
            {
                var qdasData = classQdasData.XmlDeserializeQdasData(qdasDataFile);

                if (qdasData.CharacteristicsData!=null && qdasData.CharacteristicsData.Count > 0)
                {
                    // The sub-catalog keys are read from the first characteristic only, so they
                    // are treated as shared by all characteristics in the file.
                    var characteristic = qdasData.CharacteristicsData[0];
                    // Null values are normalised to an empty string, so QueryKeyItems can check
                    // them with IsNullOrEmpty and Int32.TryParse without handling null.
                    subCatalogKeys.K2060 = string.IsNullOrEmpty(characteristic.K2060) ? "" : characteristic.K2060;
                    subCatalogKeys.K2061 = string.IsNullOrEmpty(characteristic.K2061) ? "" : characteristic.K2061;
                    subCatalogKeys.K2062 = string.IsNullOrEmpty(characteristic.K2062) ? "" : characteristic.K2062;
                    subCatalogKeys.K2063 = string.IsNullOrEmpty(characteristic.K2063) ? "" : characteristic.K2063;
                    subCatalogKeys.K2064 = string.IsNullOrEmpty(characteristic.K2064) ? "" : characteristic.K2064;
                    subCatalogKeys.K2065 = string.IsNullOrEmpty(characteristic.K2065) ? "" : characteristic.K2065;
                    subCatalogKeys.K2066 = string.IsNullOrEmpty(characteristic.K2066) ? "" : characteristic.K2066;
                    subCatalogKeys.K2067 = string.IsNullOrEmpty(characteristic.K2067) ? "" : characteristic.K2067;
                    subCatalogKeys.K2068 = string.IsNullOrEmpty(characteristic.K2068) ? "" : characteristic.K2068;
                }
            }
            return subCatalogKeys;
        }
        /// <summary>
        /// Returns the list of items of the Key defined in a file of type qdascatalog-xml
        /// </summary>
        /// <param name="keyName">the name of the Qdasfield (key)</param>
        /// <param name="keyFields">Object list of qdasfields (KeyField objects list)</param>
        /// <param name="culture">Language</param>
        /// <param name="catalogsFolder">Folder containing catalog-type files</param>
        /// <param name="catalogName">File name of catalog type</param>
        /// <param name="subCatalogKeys">subcatalog values from Qdas Dat file</param>
        /// <returns></returns>
        public static List<string> QueryKeyItems(string keyName, CollectionKeyFields keyFields,string culture,string catalogsFolder, string catalogName, SubCatalogKeys subCatalogKeys, string predefinedValuesFolder)
        {
            return QueryKeyItems(keyFields.Search(keyName), culture, catalogsFolder, catalogName, subCatalogKeys, predefinedValuesFolder);
        }
        /// <summary>
        /// Returns the list of items of the Key defined in a file of type qdascatalog-xml
        /// </summary>
        /// <param name="key">Object Search Key</param>
        /// <param name="culture">Language</param>
        /// <param name="catalogsFolder">Folder containing catalog-type files</param>
        /// <param name="catalogName">File name of catalog type</param>
        /// <param name="subCatalogKeys">subcatalog values from Qdas Dat file</param>
        /// <returns></returns>
        public static List<string> QueryKeyItems(classKeyField key, string culture, string catalogsFolder, string catalogName, SubCatalogKeys subCatalogKeys, string predefinedValuesFolder)
        {
            List<string> result = new List<string>();
            // Predefined values take precedence over a catalog; a key that has both only ever
            // lists its predefined values.
            if (key.PredefinedValue)
            {
                // The file name follows the pattern KEY.culture.xml with the key upper-cased, for
                // example "K0015.en-US.xml" for key k0015 and culture en-US.
                string predefinedFile = Path.Combine(predefinedValuesFolder, key.Key.ToUpper() + "." + culture + ".xml");
                // A missing predefined-values file gives an empty list, not an error.
                if(!File.Exists(predefinedFile))
                {
                    return result;
                }
                CollectionDefinedFieldContents definedFieldContents = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(predefinedFile);
                // Each entry is formatted as "value | description".
                result.AddRange(definedFieldContents.Select(item => item.Value + " | " + item.Description));
            }
            else if(!string.IsNullOrEmpty(key.Catalog))
            {
                // The path is
                // catalogsFolder\catalogName-without-extension\CatalogName.QdasCatalog.xml. This
                // is the layout ParseCatalogFile writes: one sub-folder per .dfd catalog, with one
                // xml file per catalog inside it.
                classQdasMainCatalog qdasCatalog = classQdasMainCatalog.XmlDeserializeclassQdasMainCatalog(Path.Combine(catalogsFolder, Path.GetFileNameWithoutExtension(catalogName), key.Catalog + ".QdasCatalog.xml"));
                if (qdasCatalog.CatalogValues == null)
                {
                    return result;
                }

                CollectionQdasCatalogValues catalogValues = qdasCatalog.CatalogValues;

                // sub-catalog support: in catalog 182, the key K1010 is used to differentiate which code in the sub-catalogue should be uses from the catalog of level 2
                if (subCatalogKeys != null && classQdasMainCatalog.SubCatalogKeyMapping.ContainsKey(key.Catalog))
                {
                    string subCatalogKeyName = classQdasMainCatalog.SubCatalogKeyMapping[key.Catalog];
                    string subCatalogKeyValue = (string) subCatalogKeys.GetPropertyValue(subCatalogKeyName);
                    // The sub-catalog is only narrowed when the mapped key has an integer value;
                    // otherwise the full catalog list is kept.
                    if(!string.IsNullOrEmpty(subCatalogKeyValue) && Int32.TryParse(subCatalogKeyValue, out int subCatalogKeyValueInt))
                    {
                        catalogValues = qdasCatalog.getSubCatalogValues(subCatalogKeyValueInt);
                    }
                }

                foreach (classQdasCatalogValue item in catalogValues)
                {
                    // Obsolete catalog entries are never offered.
                    if (!item.IsObsolete)
                    {
                        // Entries are shown as "(Number)" followed by the filled texts in
                        // brackets, for example "(12) [A] [B]". A combination not matched by one
                        // of the branches below, such as only Kxxx4 filled, falls through to the
                        // bare "(Number)".
                        if (!string.IsNullOrEmpty(item.Kxxx2) && !string.IsNullOrEmpty(item.Kxxx3) && !string.IsNullOrEmpty(item.Kxxx4))
                        {
                            result.Add("(" + item.Number.ToString() + ") [" + item.Kxxx2 + "] [" + item.Kxxx3 + "] [" + item.Kxxx4 + "]");
                        }
                        else if (!string.IsNullOrEmpty(item.Kxxx2) && !string.IsNullOrEmpty(item.Kxxx3) && string.IsNullOrEmpty(item.Kxxx4))
                        {
                            result.Add("(" + item.Number.ToString() + ") [" + item.Kxxx2 + "] [" + item.Kxxx3 + "]");
                        }
                        else if (!string.IsNullOrEmpty(item.Kxxx2) && string.IsNullOrEmpty(item.Kxxx3) && string.IsNullOrEmpty(item.Kxxx4))
                        {
                            result.Add("(" + item.Number.ToString() + ") [" + item.Kxxx2 + "]");
                        }
                        else if (string.IsNullOrEmpty(item.Kxxx2) && !string.IsNullOrEmpty(item.Kxxx3) && string.IsNullOrEmpty(item.Kxxx4))
                        {
                            result.Add("(" + item.Number.ToString() + ") [" + item.Kxxx3 + "]");
                        }
                        else
                        {
                            result.Add("(" + item.Number.ToString() + ")");
                        }
                    }    
                }
            }
            return result;
        }
        /// <summary>
        /// Parses the catalog dfd file and exports all items as single catalog-xml files 
        /// </summary>
        /// <param name="catalogFile">Catalog file name to parse. Both absolute path strings or only file names with extension are supported.
        /// If file name is given only, destination folder must be provided and contain the given catalog file.</param>
        /// <param name="destinationFolder">Folder where .dfd catalog file is to be found and where parsed catalog-xml-files will be written.Cna be empty if absolute paths are given.</param>
        public static void ParseCatalogFile(string catalogFile, string destinationFolder)
        {
            // The destination folder is created first because the catalog is read from it and its
            // output sub-folder is created under it.
            if (!Directory.Exists(destinationFolder))
            {
                Directory.CreateDirectory(destinationFolder);
            }
            string catalogName = Path.GetFileNameWithoutExtension(catalogFile);
            // Only the name of catalogFile is used: any folder or extension it has is dropped, and
            // the .dfd file is always looked for in destinationFolder. For example, "C:\x\Cat.dfd"
            // with destinationFolder "D:\q" reads "D:\q\Cat.dfd".
            string dfdFileName = $"{catalogName}.dfd";
            string dfdFile = Path.Combine(destinationFolder, dfdFileName);
            QdasCatalogFileParser catalogParser = new QdasCatalogFileParser();
            
            // Items are only exported when the .dfd file could be read, so a failed read leaves no
            // output folder.
            if (catalogParser.ReadFile(dfdFile))
            {
                string catalogOutputFolder = Path.Combine(destinationFolder, catalogName);
                catalogParser.ExportAllItemsToXmlFiles(catalogOutputFolder);
            }
        }
        
        #endregion
        #region Create .Qdasdata file with "Check&Fill"

        /// <summary>
        /// Reads the catalog Data from the file Qdas.data.xml
        /// </summary>
        /// <param name="qdasDataFile">Path and file name of the Qdas.data.xml file</param>
        /// <param name="keyWord">key(CatalogData) to filter by name</param>
        /// <returns>Collection 'CharacteristicData'</returns>
        public static CollectionCharacteristicsData QueryCharacteristicsDataFromQdasDataFile(string qdasDataFile,string keyWord)
        {
            classQdasData qdasData = classQdasData.XmlDeserializeQdasData(qdasDataFile);
            // An empty keyword returns the stored collection itself, not a filtered copy.
            if (string.IsNullOrEmpty(keyWord))
            {
                return qdasData.CharacteristicsData;
            }
            else
            {
                return SearchCharacteristicsData(keyWord, qdasData.CharacteristicsData);
            }
        }
        /// <summary>
        /// Gets the KeyConfigFileName from the Qdas.data.xml file
        /// </summary>
        /// <param name="qdasDataFile">Path and file name of the Qdas.data.xml file</param>
        /// <returns>KeyConfigFileName</returns>
        public static string GetConfigurationFileNameFromQdasDataFile(string qdasDataFile)
        {            
            classQdasData qdasData = classQdasData.XmlDeserializeQdasData(qdasDataFile);
            // A data file without a key-config entry gives an empty name instead of null.
            if(qdasData == null || qdasData.KeyConfigFile == null)
            {
                return string.Empty;
            }
            return qdasData.KeyConfigFile.KeyConfigFileName;            
        }
        /// <summary>
        /// Gets the name of the catalog '.dfd' file from the Qdas.data.xml file
        /// </summary>
        /// <param name="qdasDataFile">Path and file name of the Qdas.data.xml file</param>
        /// <returns>KeyConfigFileName</returns>
        public static string GetCatalogFileNameFromQdasDataFile(string qdasDataFile)
        {
            classQdasData qdasData = classQdasData.XmlDeserializeQdasData(qdasDataFile);
            if(qdasData == null || qdasData.CatalogFile == null)
            {
                return string.Empty;
            }
            return qdasData.CatalogFile.CatalogFileName;            
        }
        /// <summary>
        /// Read if 'File names rule' is known is "TraceFields" for output file
        /// </summary>
        /// <param name="qdasSettingsFile">Path and file name of the Qdas.data.xml file</param>
        /// <returns></returns>
        public static bool IsFileNameFromTraceField(string qdasSettingsFile)
        {
            var qdasSettings = classQdasInterfaceSettings.XmlDeserializeInterfaceSettings(qdasSettingsFile);
            return qdasSettings.TracefieldFileNameRule;
        }
        /// <summary>
        ///  Checks if the Qdasdata file is from traceField Filename
        /// </summary>
        /// <param name="qdasDataFile">Path and file name of the Qdas.data.xml file</param>
        /// <returns></returns>
        public static bool IsFileNameFromTraceFieldInQdasDataFile(string qdasDataFile)
        {
            var qdasData = classQdasData.XmlDeserializeQdasData(qdasDataFile);
            // InterfaceSettings is not checked for null, unlike the null checks on the other
            // data-file readers.
            return qdasData.InterfaceSettings.TracefieldFileNameRule;
        }
        /// <summary>
        /// Create a Qdas file structure
        /// </summary>
        /// <param name="folder">Folder to save</param>
        /// <param name="culture">The language of the predefined contents, if it's empty, the en-US is used by default</param>
        public static void CreateQdasFileStructure(string folder, string culture)
        {
            // An empty culture is replaced with en-US before the structure is created.
            if (string.IsNullOrEmpty(culture))
                culture = "en-US";
            QdasFileService.CreateQdasFileStructure(folder, culture);
        }
        /// <summary>
        /// Gets from the Database of Qdas.data the colecction of items of 'Fields of the Qdascfg file'(KeyField)
        /// </summary>
        /// <param name="qdasDataFile">Path and file name of the Qdas.data.xml file</param>
        /// <returns></returns>
        public static CollectionKeyFields GetKeyFieldsSettingsFromQdasDataFile(string qdasDataFile)
        {
            return classQdasData.XmlDeserializeQdasData(qdasDataFile).KeyFieldSettings;
        }
        /// <summary>
        /// Searches for CatalogData elements that start with a specified keyword.
        /// </summary>
        /// <param name="keyWord">The keyword to search for at the beginning of the catalog data elements.</param>
        /// <param name="characteristicsData">The collection of catalog data to search within.</param>
        /// <returns>A collection of catalog data elements that start with the specified keyword (case-sensitive).</returns>
        public static CollectionCharacteristicsData SearchCharacteristicsData(string keyWord, CollectionCharacteristicsData characteristicsData)
        {
            CollectionCharacteristicsData collectionCharacteristicsData = new CollectionCharacteristicsData();
            foreach (classCharacteristicData characteristicData in characteristicsData)
            {
                // Matches PcdId by a case-sensitive ordinal prefix. Entries with an empty PcdId
                // are never returned, and an empty keyword matches every non-empty PcdId.
                if( !string.IsNullOrEmpty(characteristicData.PcdId ) && characteristicData.PcdId.IndexOf(keyWord, StringComparison.Ordinal) == 0)
                {
                    collectionCharacteristicsData.Add(characteristicData);
                }                
            }
            
            return collectionCharacteristicsData;
        }
        /// <summary>
        /// UpdateQdasDataFile
        /// </summary>
        /// <param name="qdasDataFile">Path and Qdas.data.xml file to be updated</param>
        /// <param name="characteristicsData">Characteristics Data</param>
        public static void UpdateQdasDataFile(string qdasDataFile, CollectionCharacteristicsData characteristicsData)
        {
            
            classQdasData qdasData = classQdasData.XmlDeserializeQdasData(qdasDataFile);
            if(qdasData != null)
            {
                // The whole characteristic list in the file is replaced by the given one; all
                // other sections are written back as they were read.
                qdasData.CharacteristicsData = characteristicsData;
                qdasData.XMLSerializeQdasData(qdasDataFile);
            }
        }
        #endregion
        #region Write .Qdasdata file
        /// <summary>
        /// Write an Ascii Qdas file
        /// </summary>
        /// <param name="qdasDataFile">The path and file name of the file Qdas.data</param>
        /// <param name="statisticsXmlFile">The path and file name of the file Statistics.xml</param>
        /// <param name="runtimeXmlFile">The path and file name of the file RuntimeData.xml</param>
        /// <param name="measurementRoutineFolder">Routine path</param>
        /// <param name="qdasAsciiFile">The path and file name of the file Qdas.xxd</param>
        /// <param name="fileType">Measurement, Parameter setting, Part data, Master file or characteristics data</param>
        public static void CreateQdasAsciiFile(string qdasDataFile, string statisticsXmlFile, string runtimeXmlFile, string measurementRoutineFolder, string qdasAsciiFile, classQdasInterfaceSettings.EnumQdasFileType fileType)
        {
            QdasAsciiFileWriter qdasDataFilewriter = new QdasAsciiFileWriter(qdasDataFile, statisticsXmlFile, runtimeXmlFile, measurementRoutineFolder);
            qdasDataFilewriter.write(qdasAsciiFile, fileType);
        }
        /// <summary>
        /// Writes QdasDataFile - and automatically creates the QdasDataFile ( IMPORTANT TO USE ONLY with 'MultipleTp Datum' option )
        /// </summary>
        /// <param name="qdascfgFile">The path and file name of the file qdascfg</param>
        /// <param name="qdasCatalogFile">The path and the file name of the file Qdas.dfd</param>
        /// <param name="interfaceSettingsFile">The path and the file name of the file QdasInterfaceSettings.xml</param>
        /// <param name="predefinedValuesFolder">The folder where is found the predefined files ex: (k0012.en-Us.xml) </param>
        /// <param name="culture">The culture of the predefined file, if it's empty, it is going to be en-US by default</param>
        /// <param name="measurementRoutineFolder">Routine path</param>
        /// <param name="cacheFolder">The path of the Cache Folder</param>
        /// <param name="statisticsXmlFile">The path and file name of the file Statistics.xml</param>
        /// <param name="runtimeXmlFile">The path and file name of the file RuntimeData.xml</param>
        /// <param name="qdasAsciiFile">The path and file name of the file Qdas.xxd</param>
        /// <param name="fileType">Measurement, Parameter setting, Part data, Master file or characteristics data</param>
        public static void CreateQdasAsciiFileWithoutQdasDataFile(string qdascfgFile, string qdasCatalogFile,
            string interfaceSettingsFile, string predefinedValuesFolder, string culture, string measurementRoutineFolder,
            string cacheFolder, string statisticsXmlFile, string runtimeXmlFile, string qdasAsciiFile,
            classQdasInterfaceSettings.EnumQdasFileType fileType)
        {
            // Without a cache folder, the system temp folder is used.
            if(string.IsNullOrEmpty(cacheFolder))
                cacheFolder = Path.GetTempPath();
            if(! Directory.Exists(cacheFolder))
                Directory.CreateDirectory(cacheFolder);
            // The intermediate data file always has the same name, so each call overwrites the
            // file from the previous one.
            string tempQdasDataFile = Path.Combine(cacheFolder, "LastCreation.QdasData.xml");            
            // The data file has to exist before the ASCII writer is created, because the writer
            // reads it.
            CreateQdasDataFile(qdascfgFile,qdasCatalogFile,interfaceSettingsFile,predefinedValuesFolder,culture,statisticsXmlFile,tempQdasDataFile);            
            CreateQdasAsciiFile(tempQdasDataFile, statisticsXmlFile, runtimeXmlFile, measurementRoutineFolder, qdasAsciiFile, fileType);
        }
        /// <summary>
        /// Creates Qdas.data file 
        /// </summary>
        /// <param name="qdascfgFile">The path and file name of the file qdascfg</param>
        /// <param name="qdasCatalogFile">The path and the file name of the file Qdas.dfd</param>
        /// <param name="interfaceSettingsFile">The path and the file name of the file QdasInterfaceSettings.xml</param>
        /// <param name="predefinedValuesFolder">Folder where predefined files are stored (already parsed such as k0015.en-US.xml)</param>
        /// <param name="culture">The language, it's used to create the predefined values : en-US by default, fr-FR, de-DE, cs-CZ...</param>
        /// <param name="statisticsXmlFile">The path and file name of the Statistics.xml File to get some values as file name.</param>
        /// <param name="destinationFileName">Full path and filename of the destination file</param>
        public static void CreateQdasDataFile(string qdascfgFile, string qdasCatalogFile, string interfaceSettingsFile, string predefinedValuesFolder, string culture, string statisticsXmlFile, string destinationFileName)
        {
            QdasDataCreator qdasDataFileCreator = new QdasDataCreator(qdascfgFile, qdasCatalogFile, interfaceSettingsFile, predefinedValuesFolder, culture);
            qdasDataFileCreator.Create(statisticsXmlFile, destinationFileName);
        }

        /// <summary>
        /// Insert the characteristic axis rows into the list of characteristic data.
        /// This is required because the axis specific data will be lost due to grouping rows by the column K2030 in the datum file
        /// because every 'result block' get the same character number K2030. But QIS requires every row to have a unique row number in K2031
        /// </summary>
        /// <param name="characteristicDataList"></param>
        /// <returns></returns>
        public static CollectionCharacteristicsData ResequenceCharacteristicDataListForTpGrouping(CollectionCharacteristicsData characteristicDataList)
        {
            var result = new CollectionCharacteristicsData();
            var charCounter = 0;
            // Rows that have K2031 set are axis rows. They are only taken in under their parent,
            // so an axis row whose K2031 matches no parent's K2030 is dropped from the result.
            foreach (var charData in characteristicDataList)
            {
                // Parent rows and their axis rows share one counter, so numbering stays
                // continuous. For example, a parent with two axes gets 0, 1 and 2, and the next
                // parent gets 3.
                if(charData.K2031 == null)
                {
                    // assigns next character number to the result block containing the name of the measured value
                    charData.CmdCounter = charCounter;
                    charData.OrderInFile = charCounter.ToString();
                    result.Add(charData);
                    charCounter++;
                    // add all characteristic axis
                    if(charData.K2030 != null)
                    {
                        // The whole input list is searched for each parent, so axis rows keep
                        // their input order but move to sit right after their parent. The counters
                        // are written onto the input objects themselves.
                        foreach (var axisCharData in characteristicDataList.Where(axisCharData => axisCharData.K2031 == charData.K2030))
                        {
                            axisCharData.CmdCounter = charCounter;
                            axisCharData.OrderInFile = charCounter.ToString();
                            result.Add(axisCharData);
                            charCounter++;
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Reads all trace fields from PC-DMIS statistics xml file into a dictionary.
        /// </summary>
        /// <param name="statisticsXmlFile">input PC-DMIS statistics xml file name.</param>
        /// <returns></returns>
        public static Dictionary<string, string> ReadTraceFieldsFromStatXmlFile(string statisticsXmlFile)
        {
            Dictionary<string, string> traceFieldDictionary = new Dictionary<string, string>();
            var pcdData = ExecutionTransaction.XmlDeserializeQdasData(statisticsXmlFile);
            foreach (var commandData in pcdData.CommandDataList)
            {
                if(commandData is TraceFieldCommandElement)
                {
                    var traceFieldData = commandData as TraceFieldCommandElement;
                    // If a trace field name appears more than once, the value that appears last in
                    // the file wins.
                    if(!traceFieldDictionary.ContainsKey(traceFieldData.Name))
                    {
                        traceFieldDictionary.Add(traceFieldData.Name, traceFieldData.Value);
                    }
                    else
                    {
                        traceFieldDictionary[traceFieldData.Name] = traceFieldData.Value;
                    }
                }
            }
            return traceFieldDictionary;
        }

        /// <summary>
        /// Reads trace field values from PC-DMIS statistics xml file which are required for the QDAS export.
        /// </summary>
        /// <param name="statisticsXmlFile">input PC-DMIS statistics xml file name.</param>
        /// <param name="QdasCfgFileName">output Name of the qdasCfg configuration file configured in PC-DMIS.</param>
        /// <param name="QdasCatalogFileName">output Name of the qdasCatalog catalog file configured in PC-DMIS.</param>
        /// <param name="QdasDataOutputFileName">output Name of the qdasData Data Output file configured in PC-DMIS.</param>
        public static void ReadQdasInfoFromStatXmlFile(string statisticsXmlFile, ref string QdasCfgFileName, ref string QdasCatalogFileName, ref string QdasDataOutputFileName)
        {
            var traceFieldDictionary = ReadTraceFieldsFromStatXmlFile(statisticsXmlFile);
            // Output arguments whose trace field is missing keep the values the caller passed in.
            if (traceFieldDictionary.ContainsKey("QDASCONFIGFILE"))
            {
                QdasCfgFileName = traceFieldDictionary["QDASCONFIGFILE"];
            }
            if (traceFieldDictionary.ContainsKey("QDASCATALOGFILE"))
            {
                QdasCatalogFileName = traceFieldDictionary["QDASCATALOGFILE"];
            }
            if (traceFieldDictionary.ContainsKey("QDASDATAFILE"))
            {
                QdasDataOutputFileName = traceFieldDictionary["QDASDATAFILE"];
            }
        }
        #endregion

        // supported keys in a calculation part output file
        public static readonly List<string> SupportedPartDataKeyList = new List<string>() {
                "K1001", "K1002", "K1003", "K1004", "K1005", "K1007", "K1008", "K1009", "K1010", "K1011", "K1014", "K1021", "K1022", "K1031", "K1032", "K1041", "K1042", "K1043", "K1050", "K1051", "K1052", "K1053", "K1054", "K1061", "K1062", "K1071", "K1072", "K1081", "K1082", "K1083", "K1085", "K1086", "K1087", "K1091", "K1092", "K1100", "K1101", "K1102", "K1103", "K1104", "K1111", "K1110", "K1201", "K1202", "K1203", "K1206", "K1209", "K1210", "K1221", "K1222", "K1230", "K1231", "K1232", "K1302", "K1303", "K1311", "K1341", "K1343", "K1344", "K1800", "K1801", "K1802", "K1810", "K1811", "K1812", "K1820", "K1821", "K1822", "K1830", "K1831", "K1832", "K1840", "K1841", "K1842", "K1850", "K1851", "K1852", "K1860", "K1861", "K1862", "K1870", "K1871", "K1872", "K1880", "K1881", "K1882", "K1890", "K1891", "K1892", "K1900", "K1997"
            };

        // supported keys in a calculation characteristics output file
        public static readonly List<string> SupportedCharacteristicKeyList = new List<string>() {
                "K2001", "K2002", "K2003", "K2004", "K2005", "K2006", "K2007", "K2008", "K2009", "K2015", "K2016", "K2020", "K2022", "K2030", "K2031", "K2043", "K2060", "K2061", "K2062", "K2063", "K2064", "K2065", "K2066", "K2067", "K2068", "K2092", "K2093", "K2095", "K2096", "K2097", "K2100", "K2101", "K2110", "K2111", "K2112", "K2113", "K2114", "K2115", "K2120", "K2121", "K2130", "K2131", "K2142", "K2202", "K2203", "K2205", "K2211", "K2212", "K2213", "K2216", "K2220", "K2221", "K2222", "K2243", "K2244", "K2245", "K2246", "K2281", "K2301", "K2302", "K2303", "K2311", "K2312", "K2320", "K2401", "K2402", "K2403", "K2404", "K2406", "K2407", "K2408", "K2409", "K2410", "K2411", "K2415", "K2434", "K2440", "K2505", "K2506", "K2630", "K2802", "K2810", "K2812", "K2820", "K2822", "K2830", "K2832", "K2840", "K2842", "K2850", "K2852", "K2860", "K2862", "K2870", "K2872", "K2880", "K2882", "K2890", "K2892", "K2900", "K2991", "K5001", "K5002", "K5101", "K5102", "K5103", "K5111", "K5112", "K5113", "K8010", "K8011", "K8012", "K8013", "K8014", "K8015", "K8110", "K8111", "K8112", "K8113", "K8114", "K8115", "K8500", "K8501", "K8502", "K8503", "K8504", "K8505", "K8507", "K8520", "K8521", "K8522", "K8523", "K8600", "K8610", "K8611", "K8612", "K8613"
            };

        /// <summary>
        /// Value keys (K0xxx) recorded per measured value.
        /// </summary>
        public static readonly List<string> SupportedValueKeyList = new List<string>() {
                "K0001", "K0002", "K0004", "K0005", "K0006", "K0007", "K0008", "K0009", "K0010", "K0011", "K0012", "K0013", "K0014", "K0015", "K0016", "K0017", "K0020", "K0021", "K0053", "K0054", "K0055", "K0056", "K0057", "K0058", "K0059", "K0060", "K0061", "K0062", "K0063", "K0080", "K0081"
            };

        /// <summary>
        /// Keys listed here have their allowed values in predefined-values files and not in a
        /// catalog.
        /// </summary>
        public static readonly List<string> SupportedPredefinedKeyList = new List<string>() {
            "K0015", "K1010", "K2004", "K2005", "K2006", "K2007", "K2008", "K2009", "K2015", "K2016", "K2020", "K2120", "K2121", "K2830", "K2840", "K2850", "K2852", "K2860", "K2862", "K8010", "K8110", "K8501", "K8503", "K8507"
            };

        /// <summary>
        /// Cultures for which predefined-values files (KEY.culture.xml) are looked up.
        /// </summary>
        public static readonly List<string> SupportedCultureList = new List<string>() {
                "en-US","it-IT","fr-FR","de-DE","es-ES","pt-PT","ja-JP","zh-HANS","ko-KR","pl-PL","ru-RU","cs-CZ","sv-SE","zh-HANT","tr-TR","hu-HU","nl-NL"
            };
    }
}

/*
 * Writes default configuration files as XML. Two methods build a culture-dependent key-field list,
 * either the standard one or the one for dynamic inspection, and serialize it to the given file
 * name. The third fills an interface settings object with fixed defaults and serializes it the
 * same way. The calls share no state and need no particular order.
 */
using System.IO;
using PcdQdas_ObjectLibrary; 

namespace BriveLix
{

    #region File creation methods

    public static partial class QdasFileService
    {


        #region Public methods

        /// <summary>
        /// Create default key fields configure file
        /// </summary>
        public static void CreateQdasConfigurationFile(string fileName, string culture)
        {
            // The culture string is passed straight to the list builder, so the default entries
            // depend on it.
            var key_fields = CreateDefaultKeyFieldsList(culture);
            // No directory is created and the path is not checked here, so any write failure comes
            // from the serializer.
            key_fields.XMLSerializeKeyFields(fileName);
        }

        /// <summary>
        /// Create default key fields configure file for dynamic inspection
        /// </summary>
        public static void CreateQdasDynamicInspectionConfigurationFile(string fileName, string culture)
        {
            // This follows the same steps as the standard file; only the builder that supplies the
            // key fields differs.
            var key_fields = CreateDynamicInspectionKeyFieldsList(culture);
            key_fields.XMLSerializeKeyFields(fileName);
        }

        /// <summary>
        /// Create default interface settings file
        /// </summary>
        public static void CreateDefaultInterfaceSettingsFile(string fileName)
        {
            // The default export folder is
            //             $(SystemVisibleDataPath)\Results

            var settings = new classQdasInterfaceSettings
            {
                FolderSetting = classQdasInterfaceSettings.EnumFolder.DefaultFolder,
                DefaultFolder = System.IO.Path.Combine(FileManager.GetSystemVisibleDataPath(false), "Results"),
                WriteFileMode = classQdasInterfaceSettings.EnumWriteFileMode.Append,
                QdasFileType = classQdasInterfaceSettings.EnumQdasFileType.DFQ,
                Attribute = classQdasInterfaceSettings.EnumAttribute.A_255,
                CharacteristicNumberRule = classQdasInterfaceSettings.EnumCharacteristicNumber.PcdId,

                InterfaceFileNameRule = true,
                GMFileNameRule = false,
                TracefieldFileNameRule = false,

                FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.PartName,
                FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.Date_,
                FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Time_,
                FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.Empty,
                FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.Empty,
                FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.TwoUnderlines,
                Use4DigitsCounter = false,
                Encoding = classQdasInterfaceSettings.EnumEncodingType.UTF8
            };

            // The file records append mode, DFQ output and UTF-8 encoding. File names are built
            // from the part name, date and time, joined by two underlines, with no 4-digit
            // counter.
            settings.XMLSerializeInterfaceSettings(fileName);
        }

        #endregion

    }

    #endregion

}

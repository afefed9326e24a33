/*
 * Holds interface options: folder choice, write mode, file format and type, characteristic
 * numbering, file-name segments and separator, true-position handling and text encoding. The
 * settings are saved to and loaded from XML, copied by Clone and compared by CompareTo, which
 * Equals reuses. Loading falls back to a default instance on any failure, so callers always
 * receive an object.
 */
using System;
using System.IO;
using System.Text;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    [Serializable()]
    public class classQdasInterfaceSettings : ICloneable, IComparable
    {
        /// <summary>
        /// An enum property without an initializer starts at its first member, because that member
        /// has the value 0. The starting values are PartProgramFolder, Append, KFieldsFormat, DFQ,
        /// A_255 and PcdId.
        /// </summary>
        public EnumFolder FolderSetting { get; set; }
        public string DefaultFolder { get; set; }
        public EnumWriteFileMode WriteFileMode { get; set; }
        public EnumQdasFileFormat QdasFileFormat { get; set; }
        public EnumQdasFileType QdasFileType { get; set; }
        public EnumAttribute Attribute { get; set; }
        public EnumCharacteristicNumber CharacteristicNumberRule { get; set; }

        public bool InterfaceFileNameRule { get; set; }
        public bool GMFileNameRule { get; set; }
        public bool TracefieldFileNameRule { get; set; }

        /// <summary>
        /// Every segment starts as Empty, the first EnumFileName member, and so does the separator.
        /// </summary>
        public EnumFileName FileNameSegment1 { get; set; }
        public EnumFileName FileNameSegment2 { get; set; }
        public EnumFileName FileNameSegment3 { get; set; }
        public EnumFileName FileNameSegment4 { get; set; }
        public EnumFileName FileNameSegment5 { get; set; }
        public EnumSeparator FileNameSeparator { get; set; }

        public bool GroupPolarAxisForTruePosition { get; set; }
        /// <summary>
        /// The initializer runs in the constructor, which XmlSerializer calls before it applies the
        /// stored elements. A file without this element therefore loads as true rather than false.
        /// </summary>
        public bool ReportTolForAxesOfTruePosition { get; set; } = true;

        public bool IncludeUnmeasuredDimensions { get; set; }

        public bool Use4DigitsCounter { get; set; }

        /// <summary>
        /// Both profile class defaults start at 2 and keep that value when a loaded file lacks
        /// them.
        /// </summary>
        public int DefaultClassForProfileMeas { get; set; } = 2;
        public int DefaultClassForProfileMaxMin { get; set; } = 2;

        /// <summary>
        /// New instances, and loaded files that lack this element, get UTF8.
        /// </summary>
        public EnumEncodingType Encoding { get; set; } = EnumEncodingType.UTF8;

        /// <summary>
        /// XmlSerializer needs this public parameterless constructor to create instances in
        /// XmlDeserializeInterfaceSettings.
        /// </summary>
        public classQdasInterfaceSettings()
        {
        }

        public enum EnumFolder
        {
            PartProgramFolder,
            UserInterface,
            DefaultFolder
        }

        public enum EnumWriteFileMode
        {
            Append,
            CountUp,
            OneFilePerMeasurement,
            OneFilePerJob
        }

        public enum EnumQdasFileFormat
        {
            KFieldsFormat,
            LineByLineFormat
        }

        public enum EnumQdasFileType
        {
            DFQ,
            DFD_DFX
        }

        public enum EnumAttribute
        {
            A_255,
            A_256
        }

        public enum EnumCharacteristicNumber
        {
            PcdId,
            Counter,
            GMNamingRule
        }

        /// <summary>
        /// XmlSerializer writes enum members by name. Renaming a member here or in the other enums
        /// makes files saved with the old name fail to load, and loading then returns the defaults.
        /// </summary>
        public enum EnumFileName
        {
            Empty,
            PartName,
            SerialNumber,
            RevisionNumber,
            Date_,
            Time_
        }

        public enum EnumSeparator
        {
            Empty,
            OneHyphen,
            TwoHyphens,
            ThreeHyphens,
            OneUnderline,
            TwoUnderlines,
            ThreeUnderlines,
        }
        public enum EnumEncodingType
        {
            ANSI,
            UNICODE,
            UTF8
        }
        /// <summary>
        /// Any failure, such as an unwritable path, is swallowed and the method returns normally,
        /// so the caller gets no sign that nothing was saved. The using block closes the writer
        /// even when Serialize throws.
        /// </summary>
        public void XMLSerializeInterfaceSettings(string fileName)
        {
            try
            {
                XmlSerializer writer =
                        new XmlSerializer(typeof(classQdasInterfaceSettings));

                using (StreamWriter file = new StreamWriter(fileName))
                {
                    writer.Serialize(file, this);

                    file.Flush();
                    file.Close();
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// A missing, unreadable or malformed file returns a new instance with the defaults
        /// declared above, instead of throwing.
        /// </summary>
        public static classQdasInterfaceSettings XmlDeserializeInterfaceSettings(string fileName)
        {
            try
            {
                XmlSerializer reader = new XmlSerializer(typeof(classQdasInterfaceSettings));

                StreamReader file = new StreamReader(fileName);
                object locInterfaceSettings = reader.Deserialize(file);

                file.Close();

                return (classQdasInterfaceSettings)locInterfaceSettings;
            }
            catch
            {
                return new classQdasInterfaceSettings();
            }
        }

        /// <summary>
        /// A new property must be added here too, or clones lose its value and revert to its
        /// default.
        /// </summary>
        public object Clone()
        {
            // Value copy of every setting.
            return new classQdasInterfaceSettings()
            {
                Attribute = this.Attribute,
                CharacteristicNumberRule = this.CharacteristicNumberRule,
                DefaultFolder = DefaultFolder,
                FileNameSegment1 = this.FileNameSegment1,
                FileNameSegment2 = this.FileNameSegment2,
                FileNameSegment3 = this.FileNameSegment3,
                FileNameSegment4 = this.FileNameSegment4,
                FileNameSegment5 = this.FileNameSegment5,
                FileNameSeparator = this.FileNameSeparator,
                FolderSetting = this.FolderSetting,
                GMFileNameRule = this.GMFileNameRule,
                InterfaceFileNameRule = this.InterfaceFileNameRule,
                QdasFileType = this.QdasFileType,
                TracefieldFileNameRule = this.TracefieldFileNameRule,
                Use4DigitsCounter = this.Use4DigitsCounter,
                WriteFileMode = this.WriteFileMode,
                QdasFileFormat = this.QdasFileFormat,

                ReportTolForAxesOfTruePosition = this.ReportTolForAxesOfTruePosition,
                GroupPolarAxisForTruePosition = this.GroupPolarAxisForTruePosition,
                IncludeUnmeasuredDimensions = this.IncludeUnmeasuredDimensions,
                DefaultClassForProfileMeas = this.DefaultClassForProfileMeas,
                DefaultClassForProfileMaxMin = this.DefaultClassForProfileMaxMin,
                Encoding = this.Encoding
            };
        }

        /// <summary>
        /// Returns -1 at the first listed property that differs and 0 when all listed ones match.
        /// It never returns 1, so it only tells equal from not equal and cannot order settings. A
        /// null obj, or one of another type, returns -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj == null) { return -1; }

            classQdasInterfaceSettings locObj = obj as classQdasInterfaceSettings;

            if (locObj == null) { return -1; }

            if (Attribute != locObj.Attribute) { return -1; }
            if (CharacteristicNumberRule != locObj.CharacteristicNumberRule) { return -1; }
            // DefaultFolder uses string equality, so null and an empty string count as different.
            if (DefaultFolder != locObj.DefaultFolder) { return -1; }
            if (FileNameSegment1 != locObj.FileNameSegment1) { return -1; }
            if (FileNameSegment2 != locObj.FileNameSegment2) { return -1; }
            if (FileNameSegment3 != locObj.FileNameSegment3) { return -1; }
            if (FileNameSegment4 != locObj.FileNameSegment4) { return -1; }
            if (FileNameSegment5 != locObj.FileNameSegment5) { return -1; }
            if (FileNameSeparator != locObj.FileNameSeparator) { return -1; }
            if (FolderSetting != locObj.FolderSetting) { return -1; }
            if (GMFileNameRule != locObj.GMFileNameRule) { return -1; }
            if (InterfaceFileNameRule != locObj.InterfaceFileNameRule) { return -1; }
            if (QdasFileType != locObj.QdasFileType) { return -1; }
            if (TracefieldFileNameRule != locObj.TracefieldFileNameRule) { return -1; }
            if (Use4DigitsCounter != locObj.Use4DigitsCounter) { return -1; }
            if (WriteFileMode != locObj.WriteFileMode) { return -1; }
            if (QdasFileFormat != locObj.QdasFileFormat) { return -1; }

            if (ReportTolForAxesOfTruePosition != locObj.ReportTolForAxesOfTruePosition) { return -1; }
            if (GroupPolarAxisForTruePosition != locObj.GroupPolarAxisForTruePosition) { return -1; }
            if (IncludeUnmeasuredDimensions != locObj.IncludeUnmeasuredDimensions) { return -1; }
            if (Encoding != locObj.Encoding) { return -1; }

            return 0;
        }
        /// <summary>
        /// Null, or an object of another type, is never equal, because CompareTo returns -1 for
        /// both.
        /// </summary>
        public override bool Equals(object obj)
        {
            return CompareTo(obj) == 0;
        }
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
    }
}

/*
 * Holds the user's choices for report output: the target folder, the file type, five chosen
 * file-name segments, the tolerance and requirement options, and whether to open the report
 * afterwards. The settings round-trip through an XML file with XmlSerializer. Loading repairs the
 * file-name option list and falls back to defaults on any error, and saving ignores errors. Clone
 * and CompareTo let a caller copy the settings and tell whether they have changed.
 */
using ExcelFormReport.Properties;
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Xml.Serialization;
using CytaVik.Toolkit.PartProgram;

namespace ExcelFormReport.Models
{
    /// <summary>
    /// CompareTo returns 0 for matching settings and -1 otherwise, never a positive value, so it
    /// works as an equality test rather than an ordering.
    /// </summary>
    [Serializable()]
    public class ReportSettings : ICloneable, IComparable
    {
        public string OutputFolder { get; set; }
        /// <summary>
        /// Five fixed segment slots; each stays null until it is set, and Clone copies them by
        /// reference.
        /// </summary>
        public FileNameSegment FileNameSegment1 { get; set; }
        public FileNameSegment FileNameSegment2 { get; set; }
        public FileNameSegment FileNameSegment3 { get; set; }
        public FileNameSegment FileNameSegment4 { get; set; }
        public FileNameSegment FileNameSegment5 { get; set; }

        public OutputFileTypeEnum OutputFileType { get; set; }

        /// <summary>
        /// Indicates how to calculate Dimentional values for Axis-based measurements. 
        /// true is to use True position total tolerance, false is to ase input axis tolerance
        /// </summary>
        public bool UseTruePositionTolForAxes { get; set; } = true;

        /// <summary>
        /// Indicates which 'requirement' value will be used for the sever independent dimensional commands such as RoundCommand, StDev...etc.
        /// true is to use the requirement value from Control Frame and false is to use the requirement value from Individual dimension
        /// </summary>
        public bool UseControlFrameForRequirementOfFcfAndSizeCommand { get; set; } = true;

        /// <summary>
        /// Indicates whterher show the genranted report file after generating. 
        /// </summary>
        public bool ShowReport { get; set; }

        /// <summary>
        /// Options offered for the segment slots; the constructor fills in six defaults with Empty
        /// first, and deserialization strips these from the front of the list.
        /// </summary>
        public List<FileNameSegment> FileNameOptions { get; set; }

        public ReportSettings()
        {
            // Default values
            FileNameOptions = new List<FileNameSegment>
            {
                new FileNameSegment(EnumFileName.Empty, FileNameSegment.EmptyFileName),
                new FileNameSegment(EnumFileName.PartName, Resources.FileNamingPartName),
                new FileNameSegment(EnumFileName.SerialNumber, Resources.FileNameingSerialNumber),
                new FileNameSegment(EnumFileName.RevisionNumber, Resources.FileNamingRevisionNumber),
                new FileNameSegment(EnumFileName.Date, Resources.FileNamingDate),
                new FileNameSegment(EnumFileName.Time, Resources.FileNamingTime),
            };
        }

        /// <summary>
        /// Writes the public read/write properties to fileName, overwriting any existing file; any
        /// failure, such as a bad path or a locked file, is caught and the caller gets no sign of
        /// it.
        /// </summary>
        public void XmlSerializeInterfaceSettings(string fileName)
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(ReportSettings));
                using (StreamWriter writer = new StreamWriter(fileName))
                {
                    serializer.Serialize(writer, this);
                    writer.Flush();
                    writer.Close();
                }
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Reads settings saved by XmlSerializeInterfaceSettings; a file that is missing,
        /// unreadable or malformed yields fresh defaults instead of an exception.
        /// </summary>
        public static ReportSettings XmlDeserializeInterfaceSettings(string fileName)
        {
            try
            {
                XmlSerializer deserializer = new XmlSerializer(typeof(ReportSettings));
                // The reader is disposed when the block ends, also when deserializing throws.
                using TextReader reader = new StreamReader(fileName);
                object obj = deserializer.Deserialize(reader);
                reader.Close();
                ReportSettings settings = (ReportSettings)obj;
                // The serializer appends the saved options after the constructor defaults; drop those defaults.
                int defaultCount = new ReportSettings().FileNameOptions.Count;
                // Example: a file with six saved options deserializes to twelve, and the first six
                // are removed; a file with no saved options keeps the six defaults.
                if (settings.FileNameOptions.Count > defaultCount)
                {
                    settings.FileNameOptions.RemoveRange(0, defaultCount);
                }
                return settings;
            }
            catch (Exception) 
            {
                return new ReportSettings();
            }
        }

        /// <summary>
        /// Shallow copy: the clone gets its own FileNameOptions list, but the segment objects in
        /// that list and in the five slots are the same instances as in this object.
        /// </summary>
        public object Clone()
        {
            ReportSettings clone = new ReportSettings
            {
                OutputFolder = this.OutputFolder,
                OutputFileType = this.OutputFileType,
                FileNameSegment1 = this.FileNameSegment1,
                FileNameSegment2 = this.FileNameSegment2,
                FileNameSegment3 = this.FileNameSegment3,
                FileNameSegment4 = this.FileNameSegment4,
                FileNameSegment5 = this.FileNameSegment5,
                UseTruePositionTolForAxes = this.UseTruePositionTolForAxes,
                UseControlFrameForRequirementOfFcfAndSizeCommand = this.UseControlFrameForRequirementOfFcfAndSizeCommand,
                ShowReport = this.ShowReport
            };
            // The constructor already added six defaults, so they are removed first, which keeps
            // the clone's list the same length as this one.
            clone.FileNameOptions.Clear();
            clone.FileNameOptions.AddRange(this.FileNameOptions);

            return clone;
        }

        public int CompareTo(object obj)
        {
            // Null or an object of any other type counts as different.
            if (!(obj is ReportSettings rp))
            {
                return -1;
            }

            // Scalars and segment slots are compared with !=, and the option lists only by length
            // here; their contents are checked below.
            if (OutputFolder != rp.OutputFolder ||
                OutputFileType != rp.OutputFileType ||
                FileNameSegment1 != rp.FileNameSegment1 ||
                FileNameSegment2 != rp.FileNameSegment2 ||
                FileNameSegment3 != rp.FileNameSegment3 ||
                FileNameSegment4 != rp.FileNameSegment4 ||
                FileNameSegment5 != rp.FileNameSegment5 ||
                UseTruePositionTolForAxes != rp.UseTruePositionTolForAxes ||
                UseControlFrameForRequirementOfFcfAndSizeCommand != rp.UseControlFrameForRequirementOfFcfAndSizeCommand ||
                ShowReport != rp.ShowReport ||
                FileNameOptions.Count != rp.FileNameOptions.Count )
            {
                return -1;
            }

            // Every option must also be found in the other list by IndexOf; order does not matter,
            // so an equal list in a different order still gives 0.
            foreach (var item in FileNameOptions)
            {
                if (rp.FileNameOptions.IndexOf(item) == -1)
                {
                    return -1;
                }
            }

            return 0;
        }
    }
}

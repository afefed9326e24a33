using System;
using System.Drawing;

// ReSharper disable once CheckNamespace
namespace UserControls.DataIf
    {
    /// <summary>
    /// View Model List File Content Data class
    /// </summary>
    public class DataModel : IDataModel
        {
        /// <summary>
        /// File Icon
        /// </summary>
        public Bitmap Icon { get; set; }

        /// <summary>
        /// File Name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Path to the File
        /// </summary>
        public string FilePath { get; set; }

        /// <summary>
        /// Date string
        /// </summary>
        public string Date { get; set; }

        /// <summary>
        /// Default file type for this instance
        /// </summary>
        public string FileTypeDefault { get; set; }

        /// <summary>
        /// Attribute provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_01 { get; set; }

        /// <summary>
        /// Attribute 2 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_02 { get; set; }

        /// <summary>
        /// Attribute 3 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_03 { get; set; }

        /// <summary>
        /// Attribute 4 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_04 { get; set; }

        /// <summary>
        /// Attribute 5 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_05 { get; set; }

        /// <summary>
        /// Attribute 6 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_06 { get; set; }

        /// <summary>
        /// Attribute 7 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_07 { get; set; }

        /// <summary>
        /// Attribute 8 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_08 { get; set; }

        /// <summary>
        /// Attribute 9 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_09 { get; set; }

        /// <summary>
        /// Attribute 10 provided to Filter Iconify Content ids based on the DP Content for File Names
        /// </summary>
        public string AdditionalAttribute_10 { get; set; }

        /// <summary>
        /// Enable Filter by File Type Filter
        /// </summary>
        public bool EnableFileTypeFiltering { get; set; }

        /// <summary>
        /// Enable Filter by File Content for text files
        /// </summary>
        public bool EnableFileContentFiltering { get; set; }
        }
    }

/*
 * Saves and reads per-file execution metadata (last run date, duration, who ran it, routine
 * documents) as JSON next to a file, through JsonPropertyFileInfo. Every setter reads the whole
 * FileExtendedAttributesEx object, changes one field and writes the whole object back, so fields
 * the call doesn't touch keep their stored values. Every getter returns null when the JsonInfo
 * setting is off or when the read yields no object. Every method checks that setting first and
 * does nothing else when it is false.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Adapter.Service.FolderExplorer.Attributes;
using Adapter.Service.FolderExplorer.Models;
using Cannoli.UniversalSettings;
using Honeycomb.Core.Services;

namespace Adapter.Service.FolderExplorer.Extensions
{
    public static class FileInfoExtensionEx
    {
        #region Public Properties

        /// <summary>
        /// Read from the "FileInfo"/"JsonInfo" setting with a default of true. The expression body
        /// runs on each access, so a changed setting applies from the next call on.
        /// </summary>
        public static bool HasJasonInfo => Settings.Get("FileInfo", "JsonInfo", true);

        #endregion Public Properties

        #region Public Methods

        // Last Execution Date
        public static void SetLastExecutionDate(this FileInfo i_FileInfo, DateTime i_DateTime)
        {
            if (HasJasonInfo == false)
                return;

            // Reading before writing keeps the duration, executed-by and document fields that this
            // call does not set.
            var jsonProp =
                JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributesEx>(i_FileInfo);
            jsonProp.LastExecutionDate = i_DateTime;
            JsonPropertyFileInfo.WriteFileInfoToJson(i_FileInfo, jsonProp);
        }

        public static DateTime? GetLastExecutionDate(this FileInfo i_FileInfo)
        {
            if (HasJasonInfo == false)
                return null;

            var jsonProp = JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributesEx>(i_FileInfo);

            // The null-conditional returns null when no stored attributes come back, as well as
            // when the date itself is unset.
            return jsonProp?.LastExecutionDate;
        }

        // Last Execution Duration
        public static void SetLastExecutionDuration(this FileInfo i_FileInfo, TimeSpan i_Duration)
        {
            if (HasJasonInfo == false)
                return;

            var jsonProp =
                JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributesEx>(i_FileInfo);
            // Only the duration changes, and the write stores the full object again.
            jsonProp.LastExecutionDuration = i_Duration;
            JsonPropertyFileInfo.WriteFileInfoToJson(i_FileInfo, jsonProp);
        }

        public static TimeSpan? GetLastExecutionDuration(this FileInfo i_FileInfo)
        {
            if (HasJasonInfo == false)
                return null;

            var jsonProp = JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributesEx>(i_FileInfo);

            // Null when the setting is off, when no attributes were read, or when no duration is
            // stored.
            return jsonProp?.LastExecutionDuration;
        }

        // Last Executed By
        public static void SetLastExecutedBy(this FileInfo i_FileInfo, string i_LastExecutedBy)
        {
            if (HasJasonInfo == false)
                return;

            var jsonProp =
                JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributesEx>(i_FileInfo);
            // Replaces any earlier value; a null argument is stored as null.
            jsonProp.LastExecutedBy = i_LastExecutedBy;
            JsonPropertyFileInfo.WriteFileInfoToJson(i_FileInfo, jsonProp);
        }

        public static string GetLastExecutedBy(this FileInfo i_FileInfo)
        {
            if (HasJasonInfo == false)
                return null;

            var jsonProp = JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributesEx>(i_FileInfo);

            return jsonProp?.LastExecutedBy;
        }

        // File Routine Documents
        public static void SetFileRoutineDocuments(this FileInfo i_FileInfo,
            IList<FileRoutineDocument> i_PreExecutionFiles)
        {
            if (HasJasonInfo == false)
                return;

            var jsonProp =
                JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributesEx>(i_FileInfo);
            // The given list replaces the stored list as a whole; entries are not merged with
            // earlier ones.
            jsonProp.FileRoutineDocuments = i_PreExecutionFiles;
            JsonPropertyFileInfo.WriteFileInfoToJson(i_FileInfo, jsonProp);
        }

        public static IList<FileRoutineDocument> GetFileRoutineDocuments(this FileInfo i_FileInfo)
        {
            if (HasJasonInfo == false)
                return null;

            var jsonProp = JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributesEx>(i_FileInfo);
            // Null means either no stored data or the feature is off, and callers cannot tell
            // which.
            return jsonProp?.FileRoutineDocuments;
        }

        #endregion Public Methods
    }
}

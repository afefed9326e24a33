/*
 * Extension methods on FileInfo that get or set one execution detail in the JSON sidecar file kept
 * next to that file. Each setter reads the whole FileExtendedAttributes record through
 * JsonPropertyFileInfo, changes one property, and writes the whole record back. Each getter reads
 * the record and returns one property.
 */
using System;
using System.IO;
using Honeycomb.Core.Services;

namespace Honeycomb.Core.Extensions
{
    public static class FileInfoExtension
    {
        public static void SetLastExecutionDate(this FileInfo i_FileInfo, DateTime i_DateTime)
        {
            // Reading first keeps the other stored values; writing a fresh record with one
            // property set would reset the others to their defaults.
            var s_ExtendedAttibutes = JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributes>(i_FileInfo);
            s_ExtendedAttibutes.LastExecutionDate = i_DateTime;
            JsonPropertyFileInfo.WriteFileInfoToJson(i_FileInfo, s_ExtendedAttibutes);
        }

        /// <summary>
        /// A missing or unparsable sidecar yields a new record, so this returns default(DateTime),
        /// not null; null comes back only when the JSON text itself deserializes to null.
        /// </summary>
        public static DateTime? GetLastExecutionDate(this FileInfo i_FileInfo) { return JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributes>(i_FileInfo)?.LastExecutionDate; }

        public static void SetLastExecutionDuration(this FileInfo i_FileInfo, TimeSpan i_Duration)
        {
            var s_ExtendedAttibutes = JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributes>(i_FileInfo);
            s_ExtendedAttibutes.LastExecutionDuration = i_Duration;
            JsonPropertyFileInfo.WriteFileInfoToJson(i_FileInfo, s_ExtendedAttibutes);
        }

        public static TimeSpan? GetLastExecutionDuration(this FileInfo i_FileInfo) { return JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributes>(i_FileInfo)?.LastExecutionDuration; }

        public static void SetLastExecutedBy(this FileInfo i_FileInfo, string i_LastExecutedBy)
        {
            var s_ExtendedAttibutes = JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributes>(i_FileInfo);
            s_ExtendedAttibutes.LastExecutedBy = i_LastExecutedBy;
            JsonPropertyFileInfo.WriteFileInfoToJson(i_FileInfo, s_ExtendedAttibutes);
        }

        public static string GetLastExecutedBy(this FileInfo i_FileInfo) { return JsonPropertyFileInfo.ReadFileInfoFromJson<FileExtendedAttributes>(i_FileInfo)?.LastExecutedBy; }
    }
}

/*
 * Static helpers that take a file path apart with FileInfo and list the files of one folder that
 * share an extension, optionally without that extension.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace ExecutionTimeCalibrationTool.Services
{
    public static class FileService
    {
        public static String GetFileName(String filePath)
        {
            // Null or empty input returns an empty string instead of reaching the FileInfo
            // constructor, which rejects such paths.
            if (String.IsNullOrEmpty(filePath))
                return "";
            FileInfo fileInfo = new FileInfo(filePath);
            return fileInfo.Name;
        }

        public static String GetDirectoryName(String filePath)
        {
            if (String.IsNullOrEmpty(filePath))
                return "";
            FileInfo fileInfo = new FileInfo(filePath);
            return fileInfo.DirectoryName;
        }

        //get filenames with the same extension name from specified directory
        public static List<String> GetFileNames(String directory, String specifiedExtName, Boolean removeExtName = true)
        {
            List<String> fileNames = new List<string>();
            try
            {
                DirectoryInfo directoryInfo = new DirectoryInfo(directory);
                // The pattern is built from the lowered extension, so prb gives *.prb.
                String extSearchPattern = "*." + specifiedExtName.ToLower();
                foreach (FileInfo fileInfo in directoryInfo.GetFiles(extSearchPattern))
                {
                    // With removeExtName only the last extension is cut, so a.b.prb becomes a.b.
                    String fileName = fileInfo.Name;
                    //remove extension name while true
                    if (removeExtName)
                        fileName = Path.GetFileNameWithoutExtension(fileName);
                    fileNames.Add(fileName);
                }
            }
            catch
            {
            }
            // Any failure, such as a missing folder or a null argument, is swallowed above, and
            // the names gathered so far are returned, usually an empty list.
            return fileNames;
        }
    }

}

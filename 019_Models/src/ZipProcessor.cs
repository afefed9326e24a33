/*
 * Checks whether a file is a zip archive and extracts one into the temp folder to find its first
 * .MetIL.json file. ProcessZip reports the outcome as a flag plus a string whose meaning depends
 * on the flag.
 */
using System.IO.Compression;

namespace Models;

public static class ZipProcessor
{
    /// <summary>
    /// Returns (true, path) when a match is found, (false, null) when none is, and (false, message)
    /// on any exception.
    /// </summary>
    public static Tuple<bool, string> ProcessZip(string zipFilePath) 
    {
        var resultFile = string.Empty;
        try
        {
            var extractPath = getExtractPath(zipFilePath);
            // Removes an earlier extraction into the same folder, since ExtractToDirectory throws
            // when a target file already exists.
            if(Directory.Exists(extractPath))
            {
                Directory.Delete(extractPath, true);
            }

            Directory.CreateDirectory(extractPath);
            
            ZipFile.ExtractToDirectory(zipFilePath, extractPath);
            
            var files = Directory.GetFiles(extractPath, "*.*", SearchOption.AllDirectories).ToList();
            // Subfolders are searched and case is ignored, so data.metil.json also matches.
            resultFile = files.FirstOrDefault(f => f.EndsWith(".MetIL.json", StringComparison.OrdinalIgnoreCase));
            
            if (string.IsNullOrEmpty(resultFile))
            {
                return Tuple.Create(false,resultFile);
            }
        }
        catch (Exception ex)
        {
            resultFile = (ex.Message);
            return Tuple.Create(false, resultFile);
        }

        return Tuple.Create(true, resultFile);
    }
    
    public static bool IsZipFile(string filePath)
    {
        try
        {
            if (!File.Exists(filePath)) return false;
        
            // Because && short-circuits, only a file with the signature is opened as an archive.
            return checkFileHeader(filePath) && canOpenAsZip(filePath);
        }
        catch
        {
            return false;
        }
    }

    private static bool checkFileHeader(string filePath)
    {
        byte[] header = new byte[4];
        
        using (var file = new FileStream(filePath, FileMode.Open, FileAccess.Read))
        {
            if (file.Length < 4) return false;
            file.Read(header, 0, 4);
        }

        // Check for ZIP signature: 50 4B 03 04
        return header[0] == 0x50 && header[1] == 0x4B && 
               header[2] == 0x03 && header[3] == 0x04;
    }

    private static bool canOpenAsZip(string filePath)
    {
        try
        {
            using (var zip = ZipFile.OpenRead(filePath)) return true;
        }
        catch
        {
            return false;
        }
    }
    
    /// <summary>
    /// For example, report.zip maps to a folder named report in the temp folder.
    /// </summary>
    private static string getExtractPath(string zipFilePath)
    {
        var fileName = Path.GetFileNameWithoutExtension(zipFilePath);
        return Path.Combine(Path.GetTempPath(), fileName);
    }
}

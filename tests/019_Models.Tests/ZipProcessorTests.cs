/*
 * Checks that ZipProcessor recognizes a zip archive, extracts it and returns the path of its MetIL
 * JSON entry. It also checks that failure is reported for an archive without such an entry and for
 * a file that only looks like a zip.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Text;
using Models;
using Xunit;

public class ZipProcessorTests
{
    /// <summary>
    /// Each entry holds JSON naming the entry itself, so reading the extracted file shows which
    /// entry was found.
    /// </summary>
    private static string NewZip(params string[] entries)
    {
        string zip = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".zip");
        using (var archive = ZipFile.Open(zip, ZipArchiveMode.Create))
        {
            foreach (string entry in entries)
            {
                using (var writer = new StreamWriter(archive.CreateEntry(entry).Open(), Encoding.UTF8))
                {
                    writer.Write("{\"name\":\"" + entry + "\"}");
                }
            }
        }
        return zip;
    }

    [Fact]
    public void ExtractsTheZipAndFindsItsMetILFile()
    {
        string zip = NewZip("readme.txt", "plans/Bracket.MetIL.json");

        Assert.True(ZipProcessor.IsZipFile(zip));
        var result = ZipProcessor.ProcessZip(zip);

        // Item1 tells success and Item2 is the path of the extracted file.
        Assert.True(result.Item1);
        Assert.EndsWith("Bracket.MetIL.json", result.Item2);
        Assert.Contains("plans/Bracket.MetIL.json", File.ReadAllText(result.Item2));
    }

    [Fact]
    public void ZipWithoutMetILOrNoZipIsRefused()
    {
        Assert.False(ZipProcessor.ProcessZip(NewZip("readme.txt")).Item1);

        string text = Path.GetTempFileName();
        // Starts with "PK" like a zip header but is plain text.
        File.WriteAllText(text, "PK not really");
        Assert.False(ZipProcessor.IsZipFile(text));
        var result = ZipProcessor.ProcessZip(text);
        Assert.False(result.Item1);
        // On failure, Item2 still carries a non-empty text.
        Assert.False(string.IsNullOrEmpty(result.Item2));
    }
}

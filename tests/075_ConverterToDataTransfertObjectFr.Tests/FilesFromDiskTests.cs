/*
 * Checks how FilesFromDisk lists and reads the files of the folders named in the static
 * ApplicationSettings paths. The first test pairs routine files with their analysis files, and the
 * second shows that the folders are looked up again on each call. Both tests write to a fresh
 * temporary folder and set the shared settings before the repository lists anything.
 */
using System;
using System.IO;
using System.Linq;
using ConverterToDataTransfertObjectFromFiles.Repositories;
using CruiserToPcDMis.Core;
using Models;
using Xunit;

public class FilesFromDiskTests
{
    [Fact]
    public void ListsMetilFilesPairedWithTheirAnalysisAndReadsThem()
    {
        // The folder name is a GUID in "N" format (32 hex digits, no hyphens), so runs never see
        // each other's files.
        string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(folder);
        File.WriteAllText(Path.Combine(folder, "Bracket.MetIL.json"), "{\"routine\":1}");
        File.WriteAllText(Path.Combine(folder, "bracket.analysis.json"), "{\"analysis\":1}");
        File.WriteAllText(Path.Combine(folder, "Cover.metil.json"), "{\"routine\":2}");
        File.WriteAllText(Path.Combine(folder, "notes.txt"), "x");
        // Both settings point at the same folder, so routine and analysis files sit side by side.
        ApplicationSettings.ActiveMetilPathName = folder;
        ApplicationSettings.ActiveAnalysisPathName = folder;

        var repository = new FilesFromDisk();
        // .Result blocks on the task, and sorting by DisplayName makes items[0] Bracket and
        // items[1] Cover.
        var items = repository.GetFilesInfoAsync().Result.OrderBy(i => i.DisplayName).ToList();

        // Both ".MetIL" and ".metil" are dropped and the names come out lowercase; notes.txt is
        // not listed.
        Assert.Equal(new[] { "bracket.json", "cover.json" }, items.Select(i => i.DisplayName));
        Assert.Equal("bracket.analysis.json", items[0].AnalysisName);
        Assert.Null(items[1].AnalysisName);
        var doc = new DocPublication(items[0]);
        Assert.Equal("{\"routine\":1}", repository.ReadMetilContentAsync(doc));
        Assert.Equal("{\"analysis\":1}", repository.ReadAnalysisContent(doc));
        // An item without an analysis file reads as an empty string, not an exception.
        Assert.Equal("", repository.ReadAnalysisContent(new DocPublication(items[1])));
    }

    [Fact]
    public void ListsTheFilesOfAFolderSetAfterAMissingOne()
    {
        string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        ApplicationSettings.ActiveMetilPathName = folder;
        ApplicationSettings.ActiveAnalysisPathName = folder;
        var repository = new FilesFromDisk();
        // A folder that was never created lists as empty rather than throwing.
        Assert.Empty(repository.GetFilesInfoAsync().Result);

        string other = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(other);
        File.WriteAllText(Path.Combine(other, "Cover.metil.json"), "{}");
        ApplicationSettings.ActiveMetilPathName = other;
        ApplicationSettings.ActiveAnalysisPathName = other;

        // The same repository instance finds the new folder, so the paths are read from the
        // settings at each call.
        Assert.Equal(new[] { "cover.json" }, repository.GetFilesInfoAsync().Result.Select(i => i.DisplayName));
    }
}

/*
 * Runs the DPPlusUpdate executable under mono against a temporary PUBLIC folder. The first test
 * checks that a stats XML file is moved into the stats folder, renamed with a timestamp, given the
 * DataSource from the second argument, and announced by a posted window message. The second test
 * places a GlobalSettings file so that the target folder changes.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Xunit;

public class DPPlusUpdateTests
{
    private static string Run(string publicFolder, params string[] args)
    {
        var start = new ProcessStartInfo("mono", "DPPlusUpdate.exe " + string.Join(" ", args.Select(a => "\"" + a + "\"")))
        {
            WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
            UseShellExecute = false,
            RedirectStandardOutput = true,
            RedirectStandardError = true,
            RedirectStandardInput = true,
        };
        // PUBLIC sets the program's documents root to the temp folder. MONO_IOMAP=all lets mono
        // resolve paths despite differences in case and separators.
        start.EnvironmentVariables["PUBLIC"] = publicFolder;
        start.EnvironmentVariables["MONO_IOMAP"] = "all";
        using (var p = Process.Start(start))
        {
            // Standard input is closed at once, so any read of input gets end of stream instead of
            // waiting.
            p.StandardInput.Close();
            string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
            p.WaitForExit();
            Assert.Equal(0, p.ExitCode);
            return output;
        }
    }

    private static string NewStatsFile(string folder)
    {
        Directory.CreateDirectory(folder);
        string file = Path.Combine(folder, "bracket.xml");
        File.WriteAllText(file, "<Stats><PartData PartName=\"BRACKET\" DataSource=\"\" /><Dim Name=\"D1\" /></Stats>");
        return file;
    }

    [Fact]
    public void MovesTheFileIntoTheStatsFolderWithItsDataSourceAndBroadcasts()
    {
        string root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        string xml = NewStatsFile(root);

        string output = Run(root, xml, "LINE2");

        string moved = Directory.GetFiles(Path.Combine(root, "Documents", "ExampleVendor", "DataPage+", "ForStatsFiles")).Single();
        // The new name is year-month-day-hour-minute-second, followed by the source file's base
        // name and the new extension.
        Assert.Matches(@"\d{4}-\d\d-\d\d-\d\d-\d\d-\d\d-bracket\.pcdmisstats$", moved);
        Assert.False(File.Exists(xml));
        Assert.Equal("LINE2", (string)XDocument.Load(moved).Root.Element("PartData").Attribute("DataSource"));
        Assert.Contains("StatsUtil: ", output);
        // The message is sent to hwnd 0xffff, which is the Win32 broadcast handle.
        Assert.Contains("PostMessage hwnd=0xffff", output);
        Assert.Contains("WM_DataImporterCheckAtOnce", output);
    }

    [Fact]
    public void GlobalSettingsFolderWithoutRootLiesUnderTheAppDataFolder()
    {
        string root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        string appData = Path.Combine(root, "Documents", "ExampleVendor", "DataPage+");
        Directory.CreateDirectory(appData);
        // A relative DirectoryForStatsFiles value such as "Stats" is resolved under the app data
        // folder. With no second argument, DataSource stays empty.
        File.WriteAllText(Path.Combine(appData, "GlobalSettings.xml"), "<GlobalSettings><DirectoryForStatsFiles Value=\"Stats\" /></GlobalSettings>");
        string xml = NewStatsFile(root);

        Run(root, xml);

        string moved = Directory.GetFiles(Path.Combine(appData, "Stats")).Single();
        Assert.Equal("", (string)XDocument.Load(moved).Root.Element("PartData").Attribute("DataSource"));
    }
}

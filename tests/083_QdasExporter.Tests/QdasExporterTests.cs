/*
 * Runs QdasExporter.exe under mono as a child process and checks its exit codes, its console
 * output and the files it writes. Each test works under its own temporary root. A first run with
 * /CF builds the Q-DAS folder structure, and later runs point Inputs at the files of that
 * structure. The second output test uses the data file that a first run leaves in the cache
 * folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Xunit;

/// <summary>Runs the real QdasExporter.exe under mono, as its command line does.</summary>
public class QdasExporterTests
{
    /// <summary>
    /// The test output folder holds the exe and is used as its working directory, so the relative
    /// "stat.xml" is found there.
    /// </summary>
    private static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;
    /// <summary>
    /// xUnit makes a new instance for each test, so every test gets its own GUID folder; the folder
    /// is not deleted.
    /// </summary>
    private readonly string root = Path.Combine(Path.GetTempPath(), "QdasExporterTests", Guid.NewGuid().ToString("N"));

    /// <summary>
    /// The exe path is quoted; the other arguments are joined with single spaces as they stand.
    /// </summary>
    private (int code, string output) Run(params string[] args)
    {
        var info = new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, "QdasExporter.exe") + "\" " + string.Join(" ", args))
        {
            UseShellExecute = false,
            RedirectStandardOutput = true,
            WorkingDirectory = Bin,
        };
        // PUBLIC is set only for the child process and points inside root, which is the same
        // folder the /CATALOG path is built under.
        info.EnvironmentVariables["PUBLIC"] = Path.Combine(root, "Public");
        using (var process = Process.Start(info))
        {
            // Standard output is read to its end before waiting, so the child cannot stall on a
            // full pipe while the parent waits for it to exit.
            string output = process.StandardOutput.ReadToEnd();
            process.WaitForExit();
            return (process.ExitCode, output);
        }
    }

    private string Q => Path.Combine(root, "Q-DAS");

    /// <summary>
    /// Switches that point the exporter at the config, catalog, settings, predefined values and
    /// cache folder of this root.
    /// </summary>
    private string[] Inputs => new[]
    {
        "/CFG:" + Path.Combine(Q, "Settings", "Default.qdascfg.xml"),
        "/CATALOG:" + Path.Combine(root, "Public", "Documents", "Garrolor", "PC-DMIS", "Q-DAS", "Catalogs", "DefaultCatalog.dfd"),
        "/SETTINGS:" + Path.Combine(Q, "Settings", "Settings.xml"),
        "/PREDEFINED:" + Path.Combine(Q, "PredefinedValues"),
        "/CACHEFOLDER:" + Path.Combine(root, "cache"),
    };

    [Fact]
    public void HelpListsSyntaxAndReturnCodes()
    {
        // Help exits with 0, and its text lists the return codes, including code 3.
        var (code, output) = Run("/?");
        Assert.Equal(0, code);
        Assert.Contains("Syntax of the command:", output);
        Assert.Contains("3 --- Failed to Create Q-DAS ASCII File", output);
    }

    [Fact]
    public void CreatesFolderStructureThenDfqFromIt()
    {
        // /CF builds the structure whose config file the next run uses.
        var (code, output) = Run("/CF:" + Q);
        Assert.Equal(0, code);
        Assert.Contains("File Structure is built successfully", output);
        Assert.True(File.Exists(Path.Combine(Q, "Settings", "Default.qdascfg.xml")));

        string log = Path.Combine(root, "run.log");
        // The statistics file is given relative: an argument starting with '/' is read as a switch.
        (code, output) = Run(new[] { "stat.xml", "/O:" + Path.Combine(root, "out", "bracket"), "/LOG:" + log }.Concat(Inputs).ToArray());
        Assert.Equal(0, code);
        // The dfq holds the K0001/1 value line of the first characteristic.
        Assert.Contains("K0001/1 10.0120000000000000", File.ReadAllLines(Path.Combine(root, "out", "bracket.dfq")));
        Assert.Contains("CreateQdasAsciiFileWithoutQdasDataFile", File.ReadAllText(log));
    }

    [Fact]
    public void WritesDfdAndDfxFromAQdasDataFile()
    {
        Run("/CF:" + Q);
        // The exit code is not checked here; only the data file this run should leave in the cache
        // folder is used below.
        Run(new[] { "stat.xml", "/O:" + Path.Combine(root, "first", "x") }.Concat(Inputs).ToArray());
        string dataFile = Path.Combine(root, "cache", "LastCreation.QdasData.xml");

        // Given /F:DFD_DFX and a Q-DAS data file, the exporter writes .dfd and .dfx but no .dfq,
        // without the Inputs switches.
        var (code, _) = Run("stat.xml", "/F:DFD_DFX", "/QDASDATA:" + dataFile, "/O:" + Path.Combine(root, "out", "bracket"));

        Assert.Equal(0, code);
        Assert.Contains("K2001/2 LOC1.D", File.ReadAllLines(Path.Combine(root, "out", "bracket.dfd")));
        Assert.True(File.Exists(Path.Combine(root, "out", "bracket.dfx")));
        Assert.False(File.Exists(Path.Combine(root, "out", "bracket.dfq")));
    }

    [Theory]
    [InlineData(2)]                                   // no arguments at all
    [InlineData(3, "/O:{0}/out/x", "/QDASDATA:{0}/none.xml")] // statistics file missing
    [InlineData(3, "missing.xml", "/O:{0}/out/x", "/QDASDATA:{0}/none.xml")]
    public void FailuresGiveTheirExitCodes(int expected, params string[] args)
    {
        // Each argument is formatted with root for {0}. No arguments gives 2; a missing statistics
        // file or a missing data file gives 3.
        var (code, _) = Run(Array.ConvertAll(args, a => string.Format(a, root)));
        Assert.Equal(expected, code);
    }
}

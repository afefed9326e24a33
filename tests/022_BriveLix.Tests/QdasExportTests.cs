/*
 * Tests the export service against one temporary folder tree that the shared fixture builds once,
 * holding settings, predefined-value files and catalogs. Most tests build a data file from the
 * configuration, catalog, settings, predefined values and the stat.xml next to the test assembly.
 * They then read that file back, change it, or write ASCII output (.dfq, or .dfd plus .dfx) and
 * look for expected lines. Other tests cover catalog parsing, key and item queries, inserting and
 * sorting characteristics, parsing a written file, reading a registry key from a settings JSON,
 * and characteristic codes. Because xUnit shares one fixture across the class, each test that
 * writes files uses its own name under Root so runs cannot collide.
 */
using System;
using System.IO;
using System.Linq;
using BriveLix;
using PcdQdas_ObjectLibrary;
using Xunit;

/// <summary>One Qdas folder tree (settings, predefined values, catalogs) made by the part itself, shared by the tests.</summary>
public class QdasFolder
{
    /// <summary>
    /// A new GUID-named folder under the temp directory for each fixture instance, so separate runs
    /// never share files.
    /// </summary>
    public string Root = Path.Combine(Path.GetTempPath(), "BriveLixTests", Guid.NewGuid().ToString("N"));
    public string Folder => Path.Combine(Root, "Q-DAS");
    public string Cfg => Path.Combine(Folder, "Settings", "Default.qdascfg.xml");
    public string Settings => Path.Combine(Folder, "Settings", "Settings.xml");
    public string Predefined => Path.Combine(Folder, "PredefinedValues");
    /// <summary>
    /// Lies under Root\Public, the folder the constructor points PUBLIC at, so the catalogs are
    /// created inside the fixture's own tree.
    /// </summary>
    public string CatalogsFolder => Path.Combine(Root, "Public", "Documents", "Garrolor", "PC-DMIS", "Q-DAS", "Catalogs");
    public string Catalog => Path.Combine(CatalogsFolder, "DefaultCatalog.dfd");
    /// <summary>
    /// Read from the test output directory, not from Root, so stat.xml has to be deployed with the
    /// test assembly. Tests only read it and write any changed copies under Out.
    /// </summary>
    public string Stat => Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stat.xml");

    /// <summary>
    /// PUBLIC has to be set before CreateQdasFileStructure runs so the catalogs are written under
    /// Root. The variable is process-wide, so it stays set for every later test in the process.
    /// </summary>
    public QdasFolder()
    {
        // The shell32 stand-in puts the common documents folder under $PUBLIC.
        Environment.SetEnvironmentVariable("PUBLIC", Path.Combine(Root, "Public"));
        QdasExportService.CreateQdasFileStructure(Folder, "");
    }

    /// <summary>
    /// Only builds a path under Root\out and does not create the folder. Tests that write there
    /// directly call Directory.CreateDirectory first.
    /// </summary>
    public string Out(string name) => Path.Combine(Root, "out", name);
}

/// <summary>
/// xUnit creates one QdasFolder and passes the same instance to every test in this class.
/// </summary>
public class QdasExportTests : IClassFixture<QdasFolder>
{
    private readonly QdasFolder q;
    public QdasExportTests(QdasFolder q) { this.q = q; }

    [Fact]
    public void FileStructureHoldsSettingsPredefinedValuesAndCatalogs()
    {
        Assert.True(File.Exists(Path.Combine(q.Folder, "Settings", "DynamicInspection.qdascfg.xml")));
        Assert.Equal("DFQ", classQdasInterfaceSettings.XmlDeserializeInterfaceSettings(q.Settings).QdasFileType.ToString());
        // One XML file per supported key and culture. With 3 keys and 2 cultures, for example, the
        // folder would hold 6 files.
        Assert.Equal(QdasExportService.SupportedPredefinedKeyList.Count * QdasExportService.SupportedCultureList.Count,
            Directory.GetFiles(q.Predefined, "*.xml").Length);
        // The catalog XMLs go into a subfolder named after the .dfd file without its extension,
        // the same rule the parsing test shows for Mine.dfd.
        Assert.True(File.Exists(Path.Combine(q.CatalogsFolder, "DefaultCatalog", "K4090.QdasCatalog.xml")));
    }

    [Fact]
    public void DefaultMakersTakeTheirTextsFromTheStringTable()
    {
        string file = q.Out("K0015.xml");
        Directory.CreateDirectory(Path.GetDirectoryName(file));
        // Writes the default values for key K0015 in the de-DE culture to a file, which is then
        // read back through the collection's own deserializer.
        QdasFileService.CreateDefaultPredefinedValuesXmlFile(file, "K0015", "de-DE");
        var values = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(file);

        Assert.Equal(new[] { "0", "10", "20" }, values.Select(v => v.Value));
        Assert.All(values, v => Assert.False(string.IsNullOrEmpty(v.Description)));
        // Switching to the en-US culture picks the English field name for K0001 from the string
        // table.
        Assert.Equal("Measured value", QdasFileService.CreateDefaultKeyFieldsList("en-US").Search("K0001").FieldName);
    }

    [Fact]
    public void DataFileKeepsStatisticsDimensionsAndTakesUpdates()
    {
        string dataFile = q.Out("part.QdasData.xml");
        Directory.CreateDirectory(Path.GetDirectoryName(dataFile));
        // Builds a data file from the configuration, catalog, settings, predefined-value folder,
        // culture and statistics.
        QdasExportService.CreateQdasDataFile(q.Cfg, q.Catalog, q.Settings, q.Predefined, "en-US", q.Stat, dataFile);

        // The REPORT-only dimension LOC2 writes no statistics, so it is no characteristic (row 0 is the data file's leading row without a PcdId).
        var chars = QdasExportService.QueryCharacteristicsDataFromQdasDataFile(dataFile, "").Cast<classCharacteristicData>().ToList();
        // Skip(1) drops the leading row, leaving exactly the two characteristics that write
        // statistics.
        Assert.Equal(new[] { "LOC1.X", "LOC1.D" }, chars.Skip(1).Select(c => c.K2001));

        // Querying by chars[2].PcdId returns only LOC1.D. Writing that back leaves the file
        // holding just what was passed, so both LOC1.X and the leading row are gone.
        var kept = QdasExportService.QueryCharacteristicsDataFromQdasDataFile(dataFile, chars[2].PcdId);
        QdasExportService.UpdateQdasDataFile(dataFile, kept);
        Assert.Equal(new[] { "LOC1.D" }, QdasExportService.QueryCharacteristicsDataFromQdasDataFile(dataFile, "").Cast<classCharacteristicData>().Select(c => c.K2001));
    }

    [Fact]
    public void DfqFromConfigurationCatalogAndSettings()
    {
        string outFile = q.Out("noDataFile");
        // The output path has no extension; the file type decides it, here .dfq. A separate cache
        // folder under Root keeps this test apart from the parse test, which uses cache2.
        QdasExportService.CreateQdasAsciiFileWithoutQdasDataFile(q.Cfg, q.Catalog, q.Settings, q.Predefined, "en-US", "",
            Path.Combine(q.Root, "cache"), q.Stat, "", outFile, classQdasInterfaceSettings.EnumQdasFileType.DFQ);

        string[] lines = File.ReadAllLines(outFile + ".dfq");
        Assert.Equal("K0100 2", lines[0].Trim('\uFEFF'));
        Assert.Contains("K1002 BRACKET", lines);
        Assert.Contains("K2110/1 9.950", lines);
        // Measured values are written with 16 fractional digits, while the K2110 value keeps the
        // three digits it was given.
        Assert.Contains("K0001/2 7.9910000000000000", lines);
        Assert.Contains("K0004/1 05.03.2024/14:07:09", lines);
    }

    [Fact]
    public void DfdAndDfxFromDataFileAndStatistics()
    {
        string dataFile = q.Out("dfd.QdasData.xml");
        Directory.CreateDirectory(Path.GetDirectoryName(dataFile));
        QdasExportService.CreateQdasDataFile(q.Cfg, q.Catalog, q.Settings, q.Predefined, "en-US", q.Stat, dataFile);
        string outFile = q.Out("withDataFile");
        // DFD_DFX writes two files from the one base name: the description in .dfd and the values
        // in .dfx.
        QdasExportService.CreateQdasAsciiFile(dataFile, q.Stat, "", "", outFile, classQdasInterfaceSettings.EnumQdasFileType.DFD_DFX);

        Assert.Contains("K2001/2 LOC1.D", File.ReadAllLines(outFile + ".dfd"));
        // The BOM is trimmed on the .dfx lines because the expected value line may be the first
        // line of that file.
        Assert.Contains("K0001/1 10.0120000000000000", File.ReadAllLines(outFile + ".dfx").Select(l => l.Trim('\uFEFF')));
        // Asking for DFD_DFX must not also produce a .dfq.
        Assert.False(File.Exists(outFile + ".dfq"));
    }

    [Fact]
    public void StatisticsWhoseMergeStopsMidwayFailAndWriteNoFile()
    {
        string dataFile = q.Out("midway.QdasData.xml");
        Directory.CreateDirectory(Path.GetDirectoryName(dataFile));
        QdasExportService.CreateQdasDataFile(q.Cfg, q.Catalog, q.Settings, q.Predefined, "en-US", q.Stat, dataFile);
        // A feature control frame without its symbol, between LOC1.X and LOC1.D, stops the merge after LOC1.X.
        string stat = q.Out("midway.stat.xml");
        // String.Replace inserts the extra command before every occurrence of the STATS opening
        // text, not just the first. The unchanged stat.xml is left for the other tests.
        File.WriteAllText(stat, File.ReadAllText(q.Stat).Replace("  <DimensionCmd OutputMode=\"STATS\"",
            "  <DimensionCmd OutputMode=\"BOTH\" DimensionID=\"FCF1\" Type=\"184\" FeatureID=\"CIR1\" Axis=\"X\" />\n  <DimensionCmd OutputMode=\"STATS\""));
        string outFile = q.Out("midway");

        // The unchanged statistics merge fine, so the later failure comes only from the inserted
        // command.
        Assert.True(new QdasDataAdapter(dataFile).AdaptToPcdmisStatisticData(q.Stat));
        Assert.False(new QdasDataAdapter(dataFile).AdaptToPcdmisStatisticData(stat));
        // Record.Exception captures the throw so the next assert can check that no partial .dfq
        // was left behind.
        Assert.NotNull(Record.Exception(() => QdasExportService.CreateQdasAsciiFile(dataFile, stat, "", "", outFile, classQdasInterfaceSettings.EnumQdasFileType.DFQ)));
        Assert.False(File.Exists(outFile + ".dfq"));
    }

    [Fact]
    public void CounterGivesEachRunOfANumberedFileItsOwnFile()
    {
        string dataFile = q.Out("counter.QdasData.xml");
        Directory.CreateDirectory(Path.GetDirectoryName(dataFile));
        QdasExportService.CreateQdasDataFile(q.Cfg, q.Catalog, q.Settings, q.Predefined, "en-US", q.Stat, dataFile);
        var data = classQdasData.XmlDeserializeQdasData(dataFile);
        // Redirects output into a folder of its own so that counting the .dfq files sees only this
        // test's runs.
        data.InterfaceSettings.DefaultFolder = q.Out("counter");
        // With both name segments empty, two runs would produce the same name, so only the 4-digit
        // counter can tell their files apart.
        data.InterfaceSettings.FileNameSegment2 = data.InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Empty;
        data.InterfaceSettings.Use4DigitsCounter = true;
        // Skip(1) leaves the leading row alone and puts every real characteristic into file 1.
        foreach (var c in data.CharacteristicsData.Cast<classCharacteristicData>().Skip(1)) c.FileNumber = "1";
        data.XMLSerializeQdasData(dataFile);

        // The empty output path makes the file name come from the interface settings saved in the
        // data file. The second, identical run must then add a new file rather than overwrite the
        // first.
        QdasExportService.CreateQdasAsciiFile(dataFile, q.Stat, "", "", "", classQdasInterfaceSettings.EnumQdasFileType.DFQ);
        QdasExportService.CreateQdasAsciiFile(dataFile, q.Stat, "", "", "", classQdasInterfaceSettings.EnumQdasFileType.DFQ);

        Assert.Equal(2, Directory.GetFiles(q.Out("counter"), "*.dfq").Length);
    }

    [Fact]
    public void ReadsKeySettingsCatalogItemsAndStatisticsInfo()
    {
        // With PredefinedFilterEnum.True and the prefix "K2", only keys starting with K2 that are
        // marked as predefined come back.
        var predefinedK2 = QdasExportService.QueryKeySettingsFromQdasCfgFile(q.Cfg, StatusFilterEnum.All, WhereFromFilterEnum.All,
            MandatoryFilterEnum.All, PredefinedFilterEnum.True, "K2");
        Assert.NotEmpty(predefinedK2);
        Assert.All(predefinedK2, k => Assert.True(k.PredefinedValue && k.Key.StartsWith("K2")));

        var keys = CollectionKeyFields.XmlDeserializeKeyFields(q.Cfg);
        // Operator items come from the catalog named in the arguments and are returned as
        // formatted strings.
        var operators = QdasExportService.QueryKeyItems("K0008", keys, "en-US", q.CatalogsFolder, "DefaultCatalog.dfd", null, q.Predefined);
        Assert.Equal("(1) [P001] [Operator 1]", operators[0]);
        // Item 1 for K0015 starts with 10, the second of the default values 0, 10 and 20.
        Assert.Contains("10 | ", QdasExportService.QueryKeyItems("K0015", keys, "en-US", q.CatalogsFolder, "DefaultCatalog.dfd", null, q.Predefined)[1]);

        string cfg = "", catalog = "", data = "keep";
        // The configuration and catalog names are filled in from stat.xml. data keeps "keep", so a
        // ref with no matching entry in the file is left unchanged.
        QdasExportService.ReadQdasInfoFromStatXmlFile(q.Stat, ref cfg, ref catalog, ref data);
        Assert.Equal(new[] { "Default.qdascfg.xml", "DefaultCatalog.dfd", "keep" }, new[] { cfg, catalog, data });
    }

    [Fact]
    public void ParsedCatalogFileGivesOneXmlPerCatalog()
    {
        string folder = Path.Combine(q.Root, "parsed");
        Directory.CreateDirectory(folder);
        File.Copy(q.Catalog, Path.Combine(folder, "Mine.dfd"));
        // Takes a file name and its folder, and writes the catalogs into the subfolder Mine next
        // to Mine.dfd.
        QdasExportService.ParseCatalogFile("Mine.dfd", folder);

        var machines = classQdasMainCatalog.XmlDeserializeclassQdasMainCatalog(Path.Combine(folder, "Mine", "K4060.QdasCatalog.xml"));
        Assert.NotEmpty(machines.CatalogValues);
    }

    [Fact]
    public void CatalogFileEndingInASingleByteAccentedLetterIsParsed()
    {
        string folder = Path.Combine(q.Root, "latin1");
        Directory.CreateDirectory(folder);
        // Appends a CR LF and a K4062/9 line that ends in byte 0xE9, which on its own is not valid
        // UTF-8. Parsing must still succeed and write the catalog XMLs.
        File.WriteAllBytes(Path.Combine(folder, "Mine.dfd"), File.ReadAllBytes(q.Catalog).Concat(new byte[] { 0x0D, 0x0A, (byte)'K', (byte)'4', (byte)'0', (byte)'6', (byte)'2', (byte)'/', (byte)'9', (byte)' ', 0xE9 }).ToArray());
        QdasExportService.ParseCatalogFile("Mine.dfd", folder);

        Assert.True(File.Exists(Path.Combine(folder, "Mine", "K4060.QdasCatalog.xml")));
    }

    [Fact]
    public void InsertedCharacteristicWhosePredecessorIsGoneIsAppended()
    {
        var list = new CollectionCharacteristicsData { new classCharacteristicData { UID = "a", FileNumber = "1" } };
        // The LastUID "removed" matches no item in the list, so Insert falls back to appending "b"
        // at the end.
        list.Insert(new classCharacteristicData { UID = "b", LastUID = "removed", FileNumber = "1" });

        Assert.Equal(new[] { "a", "b" }, list.Select(c => c.UID));
    }

    [Fact]
    public void SortingKeepsTheLeadingAllAndNoneItemsAheadOfFilesInNumberOrder()
    {
        var list = new CollectionCharacteristicsData
        {
            new classCharacteristicData { UID = "lead", CmdCounter = 0, OrderInFile = "0" },
            new classCharacteristicData { UID = "4a", CmdCounter = 1, FileNumber = "4", OrderInFile = "1" },
            new classCharacteristicData { UID = "all", CmdCounter = 2, FileNumber = "ALL", OrderInFile = "1" },
            new classCharacteristicData { UID = "1b", CmdCounter = 3, FileNumber = "1", OrderInFile = "2" },
            new classCharacteristicData { UID = "none", CmdCounter = 4, FileNumber = "NONE", OrderInFile = "1" },
            new classCharacteristicData { UID = "1a", CmdCounter = 5, FileNumber = "1", OrderInFile = "1" },
        };
        // The item without a FileNumber stays first, and ALL and NONE follow in their original
        // order. Numbered files then go in ascending order (1 before 4). Within a file, items sort
        // by OrderInFile, so 1a (order 1) comes before 1b (order 2) even though its CmdCounter is
        // higher.
        list.SortAllItems();

        Assert.Equal(new[] { "lead", "all", "none", "1a", "1b", "4a" }, list.Select(c => c.UID));
    }

    [Fact]
    public void WrittenDfqParsesBackIntoPartAndCharacteristics()
    {
        string outFile = q.Out("parse");
        QdasExportService.CreateQdasAsciiFileWithoutQdasDataFile(q.Cfg, q.Catalog, q.Settings, q.Predefined, "en-US", "",
            Path.Combine(q.Root, "cache2"), q.Stat, "", outFile, classQdasInterfaceSettings.EnumQdasFileType.DFQ);

        var parser = new QdasFileParser();
        // Reads the DFQ written above into a part dictionary and a list of per-characteristic
        // dictionaries.
        parser.Parse(outFile + ".dfq");

        Assert.Equal("BRACKET", parser.PartData["K1002"]);
        // Index 0 of the characteristic list is not a characteristic, so LOC1.X is at index 1.
        // This matches the leading row in the data file.
        Assert.Equal("LOC1.X", parser.CharacteristicDataList[1]["K2001"]);
        Assert.Equal("7.9910000000000000", parser.CharacteristicDataList[2]["K0001"]);
    }

    [Fact]
    public void RegistryKeyComesFromTheHostSystemSettings()
    {
        string dir = Path.Combine(q.Root, "settings");
        Directory.CreateDirectory(dir);
        // GetRegistryKey looks for the JSON entry whose name is the requested name with a fixed
        // prefix, and returns the first array element.
        File.WriteAllText(Path.Combine(dir, "SystemSettings.json"), "{ \"Q-DASNeedPasswordForQDASConfigurator\": [\"1\"] }");
        // This process-wide variable tells the service which folder holds SystemSettings.json.
        Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", dir);

        Assert.Equal("1", QdasRegistryService.GetRegistryKey("NeedPasswordForQDASConfigurator"));
        // A name with no entry in the JSON returns null, not an empty string.
        Assert.Null(QdasRegistryService.GetRegistryKey("NeedAdminRightsForQDASConfigurator"));
    }

    [Fact]
    public void CharacteristicTypeThatIsNoMemberKeepsItsLetters()
    {
        string code = "H0012XQ1A3";
        // The two letters after the first five characters hold the type, and here they are "XQ",
        // which is not an enum member, so UpdateCharacteristicType leaves the code unchanged. The
        // same two positions read "LX" in the second assert.
        new CharacteristicCodeGenerator().UpdateCharacteristicType(CharacteristicTypeEnum.TP, ref code);

        Assert.Equal("H0012XQ1A3", code);
        Assert.Equal(CharacteristicTypeEnum.LX, new CharacteristicCodeGenerator().GetCharacteristicType("H0012LX1A3"));
    }
}

/*
 * Tests PluginBase pieces: ArgsParser reading key=value pairs split by ';', the Cfg tables and
 * helpers fed from a controller configuration file, group access comparison, and NotifyModelBase's
 * load and unload commands. The configuration test points BASEFRAMEWORK_SYSCONFIG at a temp file
 * and reloads the compatibility manager, then clears the variable and reloads again so later tests
 * don't see this file.
 */
using System;
using System.IO;
using BaseFramework.Compatibility;
using PluginBase;
using Xunit;
using static PluginBase.Cfg;

public class ArgsParserTests
{
    [Fact]
    public void ParsesKeysListsAndTypedValues()
    {
        // An empty entry (";;") is skipped, Cmd's values split on '|', and Exe appears twice with
        // the later value winning.
        var parser = new ArgsParser("Exe=ScopeTool.exe;;Cmd=TESTSOFT|3|1;PORT=21;RATE=1.5;Exe=WinSCP.exe");
        Assert.Equal("WinSCP.exe", parser.GetValueFromKey(ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE]));
        parser.GetValuesFromKey(ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD], out string[] values);
        Assert.Equal(new[] { "TESTSOFT", "3", "1" }, values);
        Assert.Equal(21, parser.GetValueFromKey<int>("PORT"));
        Assert.Equal(1.5, parser.GetValueFromKey<double>("RATE"));
        // "WinSCP.exe" can't be read as an int, so the typed read gives 0 instead of throwing.
        Assert.Equal(0, parser.GetValueFromKey<int>("Exe"));
        // A missing key gives an empty string.
        Assert.Equal("", parser.GetValueFromKey("MISSING"));
    }

    [Fact]
    public void EntryWithoutValueEndsParsing()
    {
        // "junk" has no '=', so parsing stops there and B=2 is never read.
        var parser = new ArgsParser("A=1;junk;B=2");
        Assert.Equal("1", parser.GetValueFromKey("A"));
        Assert.Equal("", parser.GetValueFromKey("B"));
    }
}

public class CfgTests
{
    [Fact]
    public void ToolArgumentsAndCredentialsComeFromTheControllerConfiguration()
    {
        // The file names the controller address, B5's FTP account and a Diagnostics page.
        string file = Path.Combine(Path.GetTempPath(), "030-sysconfig-" + Guid.NewGuid() + ".xml");
        File.WriteAllText(file,
            "<SysConfig><Address>127.0.0.1</Address>" +
            "<ControllerVersion Controller='B5'><Ftp><User>service</User><Password>pw</Password><Port>2121</Port></Ftp>" +
            "<WebPage Id='Diagnostics' Path='diag.php' /></ControllerVersion></SysConfig>");
        Environment.SetEnvironmentVariable("BASEFRAMEWORK_SYSCONFIG", file);
        SysConfigControllerCompatibilityManager.Reload();
        try
        {
            // the controller's own page wins; the catalogue's page is the fallback
            Assert.Equal("Url=http://127.0.0.1/diag.php", PluginEnumToArgs[PluginEnum.B5Diagnostics]());
            Assert.Equal("Url=http://127.0.0.1/WebDaemon.php", PluginEnumToArgs[PluginEnum.B5WebServer]());
            Assert.Equal("service", GetFtpUser(ControllerEnum.B5));
            Assert.Equal(2121, GetFtpPortNumber(ControllerEnum.B5));
            // With no Sftp section the user is "" and the port -1.
            Assert.Equal("", GetSftpUser(ControllerEnum.B5));
            Assert.Equal(-1, GetSftpPortNumber(ControllerEnum.B5));
            // A controller absent from the file gives an empty password.
            Assert.Equal("", GetFtpPassword(ControllerEnum.FDC));
        }
        finally
        {
            Environment.SetEnvironmentVariable("BASEFRAMEWORK_SYSCONFIG", null);
            SysConfigControllerCompatibilityManager.Reload();
            File.Delete(file);
        }
    }

    [Fact]
    public void AccessGroupsCompareByWeight()
    {
        // Production ranks at or above Service, Service_Advanced below Production_Advanced, Admin
        // at or above RandD_Advanced.
        Assert.True(GroupAccessComparer.IsGroupAccessGreaterOrEqual(AccessGroupEnum.Production, AccessGroupEnum.Service));
        Assert.False(GroupAccessComparer.IsGroupAccessGreaterOrEqual(AccessGroupEnum.Service_Advanced, AccessGroupEnum.Production_Advanced));
        Assert.True(GroupAccessComparer.IsGroupAccessGreaterOrEqual(AccessGroupEnum.Admin, AccessGroupEnum.RandD_Advanced));
    }

    [Fact]
    public void CatalogueListsEachToolUnderItsMenu()
    {
        // every tool in a menu has its name, texts and arguments (the tables build without a gap)
        foreach (var entry in PluginInstances)
        {
            // Item3 of each key is the plugin whose name must be in the name table.
            Assert.True(PluginEnumToString.ContainsKey(entry.Key.Item3));
            Assert.NotNull(entry.Value.Item1.Header);
        }
        // A command of digits counts as a Testsoft command; "AB" does not.
        Assert.True(IsB5TestsoftCommand("3"));
        Assert.False(IsB5TestsoftCommand("AB"));
    }
}

public class NotifyModelBaseTests
{
    /// <summary>
    /// Records the lists the commands hand on, so the test can check what arrived.
    /// </summary>
    private class Model : NotifyModelBase
    {
        public System.Collections.Generic.List<System.ComponentModel.INotifyPropertyChanged> Loaded, Unloaded;
        protected override void LoadSubViewModel(System.Collections.Generic.List<System.ComponentModel.INotifyPropertyChanged> subViewModels) => Loaded = subViewModels;
        protected override void UnLoadSubViewModel(System.Collections.Generic.List<System.ComponentModel.INotifyPropertyChanged> subViewModels) => Unloaded = subViewModels;
    }

    [Fact]
    public void LoadAndUnloadCommandsHandOnTheSubViewModels()
    {
        var model = new Model();
        var subs = new System.Collections.Generic.List<System.ComponentModel.INotifyPropertyChanged> { new Model() };
        // A parameter that is not a list is ignored: nothing is loaded.
        model.RelayCommand_Load.Execute("not a list");
        Assert.Null(model.Loaded);
        model.RelayCommand_Load.Execute(subs);
        model.RelayCommand_UnLoad.Execute(subs);
        Assert.Same(subs, model.Loaded);
        Assert.Same(subs, model.Unloaded);
    }
}

/*
 * Checks the launcher's configuration. ConfigService loads Launcher.config from BaseDirectory and
 * applies CommandLine.Args, and XmlConfigFile returns typed values with defaults, culture
 * fallback, timer parsing and sections. ConfigService.BaseDirectory and CommandLine.Args are
 * static, so values set in the first test stay set afterwards.
 */
using System;
using System.IO;
using Galvonia.Launcher.Models;
using Galvonia.Launcher.Services;
using Galvonia.Launcher.Utilities;
using Xunit;

public class LauncherConfigTests
{
    [Fact]
    public void LauncherConfigBesideTheExeWithOverridesFromTheCommandLine()
    {
        // as App.Main: the config is Launcher.config in the launcher's folder, {Key=Value;...} arguments win
        ConfigService.BaseDirectory = AppDomain.CurrentDomain.BaseDirectory;
        // The first argument overrides Title and CNMode; "{showabout}" contains no Key=Value pair.
        CommandLine.Args = new[] { "{Title=Other Host;CNMode=True}", "{showabout}" };
        // The file is read after Args is set, so the overrides are already applied when it loads.
        XmlConfigFile config = ConfigService.ConfigFile;

        Assert.Equal(Path.Combine(ConfigService.BaseDirectory, "Launcher.config"), config.ConfigFileName);
        Assert.Equal("Other Host", config.GetElementValue<string>("Title"));
        Assert.True(config.GetElementValue<bool>("CNMode", false));
        Assert.Equal(ConfigurationModel.Mode.Splash, config.GetElementValue<ConfigurationModel.Mode>("CurrentMode"));
        Assert.Equal(TimeSpan.FromSeconds(10), config.GetElementValue<TimerElement>("StartAwaitTimer").TimeSpan);
        Assert.Equal("127.0.0.1", config.GetElementValue<string>("InternetCheckAddress", "8.8.8.8"));
        Assert.Equal("ExampleHostLauncher", config.GetElementValue<string>("ApplicationKey", "Garrolor:Launcher"));

        // the program to start, its arguments (runtime commands are not passed on) and the single-instance key
        CommandLine.SpecifiedExe = config.GetElementValue<string>("Exe");
        // The relative Exe value "PCDLRN" is resolved against BaseDirectory.
        Assert.Equal(Path.Combine(ConfigService.BaseDirectory, "PCDLRN"), CommandLine.GetExeFullPath());
        Assert.Equal("30", CommandLine.GetExeArgs().Trim());
        // The key keeps only the letters and digits of the path, so "C:\Program
        // Files\Host\PCDLRN.exe" becomes "CProgramFilesHostPCDLRNexe"; a null path gives the
        // default key.
        Assert.Equal("CProgramFilesHostPCDLRNexe", @"C:\Program Files\Host\PCDLRN.exe".GetApplicationKey("Garrolor:Launcher"));
        Assert.Equal("Garrolor:Launcher", ((string)null).GetApplicationKey("Garrolor:Launcher"));
    }

    [Fact]
    public void ConfigValuesAndRuntimeOverrides()
    {
        var config = new XmlConfigFile();
        config.LoadXmlFromString("<Config><AboutText>About</AboutText><Timer>250m</Timer><TargetMonitor>x</TargetMonitor></Config>");

        // a culture's text falls back to the plain element; timers read ms, s and M
        Assert.Equal("About", config.GetElementValue<string>("AboutText.de"));
        // "250m" with a lower-case m means milliseconds, while "2M" means minutes.
        Assert.Equal(TimeSpan.FromMilliseconds(250), config.GetElementValue<TimerElement>("Timer").TimeSpan);
        Assert.Equal(TimeSpan.FromMinutes(2), new TimerElementConverter().ConvertFrom("2M") is TimerElement t ? t.TimeSpan : TimeSpan.Zero);
        Assert.Equal(7, config.GetElementValue("Missing", 7));
        // "x" cannot be read as an int; the call throws exactly Exception, which is what
        // Assert.Throws requires.
        Assert.Throws<Exception>(() => config.GetElementValue("TargetMonitor", 0));

        // The result is true because the argument holds Key=Value pairs.
        Assert.True(ConfigService.ParseCommandLineConfig(new[] { "{LicensingExe=lic.exe;Timer=;a=b=c}" }, config));
        Assert.Equal("lic.exe", config.GetElementValue<string>("LicensingExe"));
        Assert.Equal(TimeSpan.FromMilliseconds(250), config.GetElementValue<TimerElement>("Timer", new TimerElement { TimeSpan = TimeSpan.FromMilliseconds(250) }).TimeSpan);
        // The test expects the pair "a=b=c", which has two equals signs, to set nothing, so "a"
        // reads as null.
        Assert.Null(config.GetElementValue<string>("a"));
        // "{close}" holds no pair, so the result is false.
        Assert.False(ConfigService.ParseCommandLineConfig(new[] { "{close}" }, config));
    }

    [Fact]
    public void ValueSetForANewElementInASectionIsReadBack()
    {
        var config = new XmlConfigFile();
        config.LoadXmlFromString("<Config><Title>Host</Title></Config>");

        // The first call creates the Window section, and the second adds Height to that same
        // section instead of creating a new one, as the single Window element checked below
        // confirms.
        config.SetElementValue("Window", "Width", 640);
        config.SetElementValue("Window", "Height", 480);

        Assert.Equal(640, config.GetElementValue("Window", "Width", 0));
        Assert.Equal(480, config.GetElementValue("Window", "Height", 0));
        Assert.Single(config.XDocument.Root.Elements("Window"));
    }
}

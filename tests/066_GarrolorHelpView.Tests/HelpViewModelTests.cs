using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.IO;
using System.Threading;
using Garrolor.Help.View.Enums;
using Garrolor.Help.View.Errors;
using Garrolor.Help.View.Models;
using Garrolor.Help.View.Views.HelpView;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Garrolor.Help.View.Tests
{
  /// <summary>
  /// A help request as HelpView hands it on (HelpView.ShowHelp sets OnHelpError from its IHelpErrorHandler event and
  /// calls HelpViewModel.ShowHelp; Loaded gives the view model the shared topic tables). Help files lie in the
  /// language folder beside Garrolor.Help.View.dll. What would be opened is seen without opening anything: a file
  /// handed to the shell (Process.Start) is here a small script that records itself, and Help.ShowHelp's keyword
  /// call goes to Mono's help viewer, set by MONO_HELP_VIEWER to a recorder.
  /// </summary>
  public class HelpViewModelTests : IDisposable
  {
    private static readonly string s_Tools = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "help-openers");
    private static readonly string s_Opened = Path.Combine(s_Tools, "opened.txt");

    static HelpViewModelTests()
    {
      Directory.CreateDirectory(s_Tools);
      string l_Viewer = Path.Combine(s_Tools, "help-viewer");
      WriteScript(l_Viewer, "echo \"help-viewer $*\"");
      Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", l_Viewer);
    }

    private static void WriteScript(string i_Path, string i_Command)
    {
      File.WriteAllText(i_Path, "#!/bin/sh\n" + i_Command + " >> \"" + s_Opened + "\"\n");
      System.Diagnostics.Process.Start("chmod", "+x \"" + i_Path + "\"").WaitForExit();
    }

    private readonly string m_HelpFolder;
    private readonly List<string> m_Files = new List<string>();
    private readonly List<IHelpError> m_Errors = new List<IHelpError>();
    private readonly HelpViewModel m_ViewModel;

    public HelpViewModelTests()
    {
      Thread.CurrentThread.CurrentUICulture = new CultureInfo("en-US");
      m_HelpFolder = Path.Combine(Path.GetDirectoryName(typeof(HelpViewModel).Assembly.Location), "en");
      Directory.CreateDirectory(m_HelpFolder);
      File.Delete(s_Opened);

      m_ViewModel = new HelpViewModel
      {
        HostType = HtmlHostType.HtmlLocal,
        HtmlUseEmbeddedBrowser = true,
        ContextDirTopics = new Dictionary<string, int> { { "Default", 0 } },
        ContextHelpFileNames = new ObservableCollection<string> { "Default" },
        TableContentOfTopics = new ObservableCollection<Dictionary<string, object>> { new Dictionary<string, object> { { "Probe", "probe.htm" } } },
        HelpProviders = new Dictionary<string, Interfaces.IHelpProviderInfo>()
      };
      m_ViewModel.OnHelpError = (i_Sender, i_Error) => m_Errors.Add(i_Error);
    }

    public void Dispose()
    {
      m_ViewModel.ConnectionCheck.Dispose();
      foreach (string l_File in m_Files)
        File.Delete(l_File);
    }

    /// <summary>A compiled help file of the given size, or a page or document that records when it is opened.</summary>
    private string HelpFile(string i_Name, int i_Bytes)
    {
      string l_Path = Path.Combine(m_HelpFolder, i_Name);
      if (i_Name.EndsWith(".chm"))
        File.WriteAllBytes(l_Path, new byte[i_Bytes]);
      else
        WriteScript(l_Path, "echo \"opened $0\"");
      m_Files.Add(l_Path);
      return l_Path;
    }

    /// <summary>What the recorders were asked to open, once one has written (the shell starts them on its own).</summary>
    private static string Opened()
    {
      for (int l_Try = 0; l_Try < 100 && !File.Exists(s_Opened); l_Try++)
        Thread.Sleep(100);
      Thread.Sleep(200);
      return File.Exists(s_Opened) ? File.ReadAllText(s_Opened) : "";
    }

    [Fact]
    public void AMissingHelpFileIsReported()
    {
      m_ViewModel.DefaultHelpFileName = "missing-help.chm";

      m_ViewModel.ShowHelp(new HelpMessage { Title = "Help" });

      var l_Error = Assert.IsAssignableFrom<IHelpFileError>(Assert.Single(m_Errors));
      Assert.Equal(Path.Combine(m_HelpFolder, "missing-help.chm"), l_Error.HelpFileName);
      Assert.Equal(FileErrorTypes.FileNotFound, l_Error.ErrorType);
    }

    [Fact]
    public void AHelpFileUnder45000BytesIsReportedAsAPlaceHolder()
    {
      string l_Path = HelpFile("placeholder-help.chm", 44999);
      m_ViewModel.DefaultHelpFileName = "placeholder-help.chm";

      m_ViewModel.ShowHelp(new HelpMessage { Title = "Help", Topic = "Probe" });

      var l_Error = Assert.IsAssignableFrom<IHelpPlaceHolderError>(Assert.Single(m_Errors));
      Assert.Equal(l_Path, l_Error.PlaceHolderFileName);
    }

    [Fact]
    public void ATopicMissingFromTheHelpFilesTopicsIsReported()
    {
      string l_Path = HelpFile("topic-help.chm", 45000);
      m_ViewModel.DefaultHelpFileName = "topic-help.chm";

      m_ViewModel.ShowHelp(new HelpMessage { Title = "Help", Topic = "NoSuchTopic" });

      var l_Error = Assert.IsAssignableFrom<IHelpTopicError>(Assert.Single(m_Errors));
      Assert.Equal(l_Path, l_Error.HelpFileName);
      Assert.Equal("NoSuchTopic", l_Error.Topic);
    }

    [Fact]
    public void AnHtmlPageWithTheEmbeddedBrowserIsShownInTheView()
    {
      string l_Path = HelpFile("embedded-help.htm", 10);
      m_ViewModel.DefaultHelpFileName = "embedded-help.htm";

      m_ViewModel.ShowHelp(new HelpMessage { Title = "Help", Topic = "Probe" });

      Assert.Empty(m_Errors);
      Assert.Equal(l_Path + "probe.htm", m_ViewModel.HelpHtmlUrl);
      Assert.Equal(HelpViewModel.ViewHelpModes.ViewHelpContent, m_ViewModel.HelpMode);
    }

    [Fact]
    public void UnreachableSecureContextHelpShowsTheLocalPageBesideTheModule()
    {
      // A module's page on an https address that does not answer; its local alternative lies beside the module.
      string l_Module = Path.Combine(Path.GetTempPath(), "help-module-" + Guid.NewGuid().ToString("N"));
      Directory.CreateDirectory(Path.Combine(l_Module, "en"));
      string l_Local = Path.Combine(l_Module, "en", "local-help.htm");
      File.WriteAllText(l_Local, "");
      m_Files.Add(l_Local);
      m_ViewModel.HostType = HtmlHostType.HtmlWebSecure;
      m_ViewModel.DefaultHelpFileName = "main-help.htm";
      m_ViewModel.HtmlLocalFileAlternative = "local-help.htm";
      m_ViewModel.ContextDirTopics.Add("Module", 1);
      m_ViewModel.ContextHelpFileNames.Add("127.0.0.1:1/module-help.htm");
      m_ViewModel.TableContentOfTopics.Add(new Dictionary<string, object> { { "Probe", "#probe" } });

      m_ViewModel.ShowHelp(new HelpMessage { Title = "Help", Topic = "Probe", HelpAssemblyName = "Module", HelpAssemblyLocation = Path.Combine(l_Module, "Module.dll") });

      Assert.Empty(m_Errors);
      Assert.Equal(l_Local + "#probe", m_ViewModel.HelpHtmlUrl);
    }

    /// <summary>
    /// Without the embedded browser an HTML page goes to the shell, a compiled help file to Help.ShowHelp (whose
    /// keyword call reaches the help viewer), any other file to the shell.
    /// </summary>
    [Theory]
    [InlineData("shell-help.html", null, "opened {0}")]
    [InlineData("compiled-help.chm", "Probe", "help-viewer {0}::/probe.htm")]
    [InlineData("manual-help.pdf", null, "opened {0}")]
    public void AHelpRequestIsRoutedByTheFilesExtension(string i_FileName, string i_Topic, string i_Expected)
    {
      string l_Path = HelpFile(i_FileName, 45000);
      m_ViewModel.DefaultHelpFileName = i_FileName;
      m_ViewModel.HtmlUseEmbeddedBrowser = false;

      m_ViewModel.ShowHelp(new HelpMessage { Title = "Help", Topic = i_Topic, Keyword = i_Topic == null ? null : "probe.htm" });

      Assert.Empty(m_Errors);
      Assert.Null(m_ViewModel.HelpHtmlUrl);
      Assert.Equal(string.Format(i_Expected, l_Path), Opened().Trim());
    }
  }
}

/*
 * Hosts the help viewer: dependency properties configure it, and on Loaded their values, the
 * static topic tables and the provider registry are copied into the HelpViewModel found in the
 * DataContext. Topic tables, providers, the view-model reference and the visibility callback are
 * static, so every HelpView instance shares them. The first instance constructed registers a
 * class-wide Help command binding on FrameworkElement, which routes that command into ShowHelp.
 * ShowHelp, ShowMainPage and ShowModalHelp first push the current error and modal-closed handlers
 * into the view model, then hand the request to it. After each navigation the embedded WebBrowser
 * is switched to silent mode through COM.
 */
using Cannoli;
using Cannoli.Base;
using ViewBase = Cannoli.Base.ViewBase;
using Garrolor.Help.View.Enums;
using Garrolor.Help.View.Errors;
using Garrolor.Help.View.Interfaces;
using Garrolor.Help.View.Models;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Navigation;

namespace Garrolor.Help.View.Views.HelpView
{
  /// <summary>
  /// Interaction logic for HelpView.xaml
  /// </summary>
  public partial class HelpView : ViewBase, IHelpView, IHelpErrorHandler, IModalHelp
  {
    /// <summary>
    /// Read once in HelpView_Loaded and copied into HelpViewModel.Title; the other configuration
    /// properties below are copied the same way.
    /// </summary>
    public static readonly DependencyProperty WindowTitleProperty = DependencyProperty.Register("WindowTitle", typeof(string), typeof(HelpView),
                                                                                                new UIPropertyMetadata(string.Empty));
    [Category("Garrolor Help")]
    [Description("Title of the help window")]
    public string WindowTitle
    {
      get { return (string)GetValue(WindowTitleProperty); }
      set { SetValue(WindowTitleProperty, value); }
    }

    /// <summary>
    /// Static accessors read or write the same WindowTitleProperty on any DependencyObject passed
    /// in.
    /// </summary>
    public static string GetWindowTitle(DependencyObject i_Obj)
    {
      return (string)i_Obj.GetValue(WindowTitleProperty);

    }
    public static void SetWindowTitle(DependencyObject i_Obj, string i_Value)
    {
      i_Obj.SetValue(WindowTitleProperty, i_Value);
    }

    public static readonly DependencyProperty HelpTypeProperty = DependencyProperty.Register("HelpType", typeof(ViewHelpType),
                                                                                             typeof(HelpView),
                                                                                             new UIPropertyMetadata(ViewHelpType.ChmHelp));
    [Category("Garrolor Help")]
    [Description("Help type")]
    public ViewHelpType HelpType
    {
      get { return (ViewHelpType)GetValue(HelpTypeProperty); }
      set { SetValue(HelpTypeProperty, value); }
    }

    public static readonly DependencyProperty HtmlHostTypeProperty = DependencyProperty.Register("HtmlHostType", typeof(HtmlHostType),
                                                                                                 typeof(HelpView),
                                                                                                 new UIPropertyMetadata(HtmlHostType.HtmlLocal));
    [Category("Garrolor Help")]
    [Description("Host type")]
    public HtmlHostType HostType
    {
      get { return (HtmlHostType)GetValue(HtmlHostTypeProperty); }
      set { SetValue(HtmlHostTypeProperty, value); }
    }

    public static readonly DependencyProperty HelpFileNameProperty = DependencyProperty.Register("HelpFileName", typeof(string), typeof(HelpView), new UIPropertyMetadata(string.Empty));
    [Category("Garrolor Help")]
    [Description("Default help file name")]
    public string HelpFileName
    {
      get { return (string)GetValue(HelpFileNameProperty); }
      set { SetValue(HelpFileNameProperty, value); }
    }

    public static readonly DependencyProperty HtmlLocalFileAlternativeProperty = DependencyProperty.Register("HtmlLocalFileAlternative", typeof(string),
                                                                                                              typeof(HelpView),
                                                                                                              new UIPropertyMetadata(string.Empty));
    [Category("Garrolor Help")]
    [Description("This is Html Local File Alternative, when URL does not exist or it is not reachable")]
    public string HtmlLocalFileAlternative
    {
      get { return (string)GetValue(HtmlLocalFileAlternativeProperty); }
      set { SetValue(HtmlLocalFileAlternativeProperty, value); }
    }

    public static readonly DependencyProperty CloseToolTipProperty = DependencyProperty.Register("CloseToolTip", typeof(string), typeof(HelpView),
                                                                                                 new UIPropertyMetadata(string.Empty));
    [Category("Garrolor Help")]
    [Description("Close Button Tooltip")]
    public string CloseToolTip
    {
      get { return (string)GetValue(CloseToolTipProperty); }
      set { SetValue(CloseToolTipProperty, value); }
    }

    public static readonly DependencyProperty CanExecuteProperty = DependencyProperty.Register("CanExecute", typeof(bool), typeof(HelpView),
                                                                                               new PropertyMetadata(true));
    [Category("Garrolor Help")]
    [Description("Can Execute Help")]
    public bool CanExecute
    {
      get { return (bool)GetValue(CanExecuteProperty); }
      set { SetValue(CanExecuteProperty, value); }
    }

    /// <summary>
    /// Static accessors for CanExecuteProperty on an arbitrary DependencyObject.
    /// </summary>
    public static bool GetCanExecute(DependencyObject i_Obj)
    {
      return (bool)i_Obj.GetValue(CanExecuteProperty);
    }
    public static void SetCanExecute(DependencyObject i_Obj, bool i_Value)
    {
      i_Obj.SetValue(CanExecuteProperty, i_Value);
    }

    public static readonly DependencyProperty HtmlUseEmbeddedBrowserProperty = DependencyProperty.Register("HtmlUseEmbeddedBrowser", typeof(bool), typeof(HelpView),
                                                                                                           new PropertyMetadata(true));
    [Category("Garrolor Help")]
    [Description("Html help shown in its own embedded web browser")]
    public bool HtmlUseEmbeddedBrowser
    {
      get { return (bool)GetValue(HtmlUseEmbeddedBrowserProperty); }
      set { SetValue(HtmlUseEmbeddedBrowserProperty, value); }
    }
    /// <summary>
    /// These accessors read and write HtmlUseEmbeddedBrowserProperty despite their different name.
    /// </summary>
    public static bool GetOwnWebBrowser(DependencyObject i_Obj)
    {
      return (bool)i_Obj.GetValue(HtmlUseEmbeddedBrowserProperty);
    }
    public static void SetOwnWebBrowser(DependencyObject i_Obj, bool i_Value)
    {
      i_Obj.SetValue(HtmlUseEmbeddedBrowserProperty, i_Value);
    }

    /// <summary>
    /// Static backing field, so setting OnVisibilityChanged on any instance replaces the one
    /// callback shared by all instances.
    /// </summary>
    private static Action<bool> _OnVisibilityChanged;
    public Action<bool> OnVisibilityChanged
    {
      get => _OnVisibilityChanged;
      set => _OnVisibilityChanged = value;
    }
    /// <summary>
    /// Static and overwritten by each HelpView that loads with a HelpViewModel DataContext; every
    /// Show and Close call uses whichever was stored last.
    /// </summary>
    public static HelpViewModel HelpViewDataContext
    {
      get;
      set;
    }
    /// <summary>
    /// Three parallel tables: TableContentOfTopics holds one topic dictionary per help file,
    /// ContextDirTopics maps an assembly name (or "Default") to its index there, and
    /// ContextHelpFileNames holds the file name at that same index. Index 0 is the default help
    /// file. Example: AddContextHelpTopic("A", "a.chm", ...) on an empty setup appends a dictionary
    /// at index 1, maps "A" to 1 and makes the names list ["Default", "a.chm"].
    /// </summary>
    private static readonly ObservableCollection<Dictionary<string, object>> TableContentOfTopics = new()
    {
      new Dictionary<string, object>() // for Default help file
    };
    private static readonly Dictionary<string, int> ContextDirTopics = new()
    {
      {"Default", 0} // for Default help file
    };
    private static readonly ObservableCollection<string> ContextHelpFileNames = new()
    {
      "Default" // for Default help file
    };
    /// <summary>
    /// Keyed by assembly name; the first provider registered for a name is kept.
    /// </summary>
    private static Dictionary<string, IHelpProviderInfo> HelpProviders = new();
    public event HelpErrorHandler OnHelpError;
    public event OnModalHelpClosed OnModalHelpClosed;
    private static bool _HelpCommandRegistered;
    /// <summary>
    /// The Help command binding is registered for every FrameworkElement class-wide, once, by the
    /// first constructed HelpView.
    /// </summary>
    public HelpView() : base()
    {
      // help command
      if (!_HelpCommandRegistered)
      {
        _HelpCommandRegistered = true;
        // The handlers are instance methods, so F1 from any FrameworkElement in the application is
        // handled by this first HelpView and uses its CanExecute value.
        CommandManager.RegisterClassCommandBinding(typeof(FrameworkElement), new CommandBinding(ApplicationCommands.Help, HelpCommandExecuted, HelpCommandCanExecute));
      }
      InitializeComponent();

      Loaded += HelpView_Loaded;
    }

    private void HelpCommandCanExecute(object sender, CanExecuteRoutedEventArgs args)
    {
      // For any other sender args.CanExecute is left unchanged.
      if (sender is FrameworkElement)
      {
        args.CanExecute = CanExecute;
      }
    }

    private void HelpCommandExecuted(object sender, ExecutedRoutedEventArgs e)
    {
      // Passes an empty HelpMessage; how it is resolved is up to the view model.
      ShowHelp(new HelpMessage());
    }

    private void MainHelpView_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
    {
      OnVisibilityChanged?.Invoke((bool)e.NewValue);
    }

    private void HelpView_Loaded(object sender, RoutedEventArgs e)
    {
      // needed to make the binding after this control/window has been bounded to data.
      HelpViewDataContext = (sender as HelpView)?.DataContext as HelpViewModel;
      // The DataContext is only available once loaded, which is why the view model is picked up
      // and filled here rather than in the constructor.
      if (HelpViewDataContext != null)
      {
        HelpViewDataContext.Title = WindowTitle;
        HelpViewDataContext.HelpType = HelpType;
        HelpViewDataContext.HostType = HostType;
        HelpViewDataContext.HtmlUseEmbeddedBrowser = HtmlUseEmbeddedBrowser;
        HelpViewDataContext.DefaultHelpFileName = HelpFileName;
        HelpViewDataContext.HtmlLocalFileAlternative = HtmlLocalFileAlternative;
        HelpViewDataContext.CanExecute = CanExecute;
        // The static tables are handed over by reference, so topics added later are seen by the
        // view model too.
        HelpViewDataContext.ContextDirTopics = ContextDirTopics;
        HelpViewDataContext.ContextHelpFileNames = ContextHelpFileNames;
        HelpViewDataContext.TableContentOfTopics = TableContentOfTopics;
        HelpViewDataContext.CloseToolTip = CloseToolTip;
        HelpViewDataContext.HelpProviders = HelpProviders;
      }
      // WebBrowser.Document exists only after a page has loaded, so silent mode is applied after
      // every navigation.
      HelpBrowser.Navigated += HelpBrowser_Navigated;

      MainHelpView.IsVisibleChanged += MainHelpView_IsVisibleChanged;
    }

    public void ShowMainPage()
    {
      // Copied on each call so that handlers subscribed after Loaded still reach the view model.
      SetEventsHandler();
      // A null object asks the view model for the main page, shown inside this view rather than in
      // a separate window.
      HelpViewDataContext?.ShowHelp(null, i_ShowHtmlAsSeparatedWindow: false);
    }

    public void ShowHelp(object i_Object)
    {
      SetEventsHandler();
      HelpViewDataContext?.ShowHelp(i_Object, i_ShowHtmlAsSeparatedWindow: false);
    }
    public void ShowModalHelp(HelpMessage i_helpMessage)
    {
      SetEventsHandler();
      // Passing true asks the view model to show HTML in a separate window.
      HelpViewDataContext.ShowHelp(i_helpMessage, i_ShowHtmlAsSeparatedWindow: true);
    }

    public void AddHelpTopic(string i_TopicKey, object i_Topic)
    {
      // Always writes into the default help file's dictionary; a key already present makes
      // Dictionary.Add throw ArgumentException.
      int l_MainDictIndex = ContextDirTopics["Default"]; // for Default help file
      TableContentOfTopics[l_MainDictIndex].Add(i_TopicKey, i_Topic);
    }
    public void AddContextHelpTopic(string i_AssemblyName, string i_HelpFileName,
                                    string i_TopicKey, object i_Topic)
    {
      int l_MainDictIndex;
      // An unknown assembly with file name "Default" goes to index 0 without being registered; any
      // other file name gets a new dictionary, an assembly mapping and a file-name entry.
      if (!ContextDirTopics.ContainsKey(i_AssemblyName))
      {
        if (i_HelpFileName.Equals("Default"))
        {
          l_MainDictIndex = ContextDirTopics[i_HelpFileName]; // for Default help file
        }
        else
        {
          TableContentOfTopics.Add(new Dictionary<string, object>());
          l_MainDictIndex = TableContentOfTopics.Count - 1;
          ContextDirTopics.Add(i_AssemblyName, l_MainDictIndex);
          ContextHelpFileNames.Add(i_HelpFileName);
        }
      }
      else
      {
        // For a known assembly, the file name "Default" still redirects the topic to index 0.
        l_MainDictIndex = i_HelpFileName.Equals("Default")? ContextDirTopics[i_HelpFileName]: ContextDirTopics[i_AssemblyName];
      }
      if (l_MainDictIndex == -1) return;
      // Adding the same topic key twice to one dictionary throws ArgumentException.
      TableContentOfTopics[l_MainDictIndex].Add(i_TopicKey, i_Topic);

    }

    public void CloseHelp(bool i_IsWindowLocationChanging)
    {
      HelpViewDataContext?.CloseHelp(i_IsWindowLocationChanging);
    }

    public void MakeHelpProvider(string i_AssemblyName, IHelpProviderInfo i_HelpProviderInfo)
    {
      // Null or empty names and null providers are ignored without error.
      if (string.IsNullOrEmpty(i_AssemblyName)) return;
      if (i_HelpProviderInfo is null) return;

      if (!HelpProviders.ContainsKey(i_AssemblyName))
      {
        HelpProviders.Add(i_AssemblyName, i_HelpProviderInfo);
      }
    }

    /// <summary>
    /// Does nothing until a HelpViewModel has been captured in HelpView_Loaded.
    /// </summary>
    private void SetEventsHandler()
    {
      if (HelpViewDataContext is not null)
      {
        HelpViewDataContext.OnHelpError = OnHelpError;
        HelpViewDataContext.OnModalHelpClosed = OnModalHelpClosed;
      }
    }

    /// <summary>
    /// COM service-provider interface that the browser's document object is cast to in SetSilent.
    /// </summary>
    [ComImport, Guid("6D5140C1-7436-11CE-8034-00AA006009FA"),
       InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    interface IOleServiceProvider
    {
      [PreserveSig] int QueryService([In] ref Guid guidService,
     [In] ref Guid riid,
     [Out, MarshalAs(UnmanagedType.IDispatch)] out object ppvObject);
    }

    private void HelpBrowser_Navigated(object sender, NavigationEventArgs e)
    {
      SetSilent(HelpBrowser, true); // make it silent
    }
    protected override Type GetViewModelType()
    {
      return typeof(HelpViewModel);
    }
    /// <summary>
    /// Obtains the browser automation object behind the WPF WebBrowser through the document's
    /// service provider and sets its Silent property, which suppresses the browser's dialog boxes.
    /// </summary>
    public static void SetSilent(WebBrowser browser, bool silent)
    {
      if (browser == null)
        throw new ArgumentNullException("browser");

      // get an IWebBrowser2 from the document
      IOleServiceProvider sp = browser.Document as IOleServiceProvider;
      // The cast yields null when no document is loaded or it lacks the interface; then nothing is
      // changed.
      if (sp != null)
      {
        Guid IID_IWebBrowserApp = new("0002DF05-0000-0000-C000-000000000046");
        Guid IID_IWebBrowser2 = new("D30C1661-CDAF-11d0-8A3E-00C04FC9E26E");

        object webBrowser;
        sp.QueryService(ref IID_IWebBrowserApp, ref IID_IWebBrowser2, out webBrowser);
        if (webBrowser != null)
        {
          // The object comes back as IDispatch, so Silent is set by late binding with
          // PutDispProperty.
          webBrowser.GetType().InvokeMember("Silent", BindingFlags.Instance | BindingFlags.Public | BindingFlags.PutDispProperty, null, webBrowser, new object[] { silent });
        }
      }
    }
  }
}

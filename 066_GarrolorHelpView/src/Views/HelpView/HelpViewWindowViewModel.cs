/*
 * View model of the separate help window: on the mediator's ShowHtmlInSeparatedWindow message it
 * takes title and URL from an HtmlEmbeddedControlInfo, and on UnLoad it broadcasts
 * ClosedHelpInSeparatedWindow.
 */
using Cannoli;
using Cannoli.Base;
using Garrolor.Help.View.Mediator;
using Garrolor.Help.View.Models;
using System.Runtime.CompilerServices;

namespace Garrolor.Help.View.Views.HelpView
{
  public class HelpViewWindowViewModel : DynamicStatusViewModelBase
  {
    #region Map properties

    public string HelpHtmlUrl
    {
      get { return Get(() => HelpHtmlUrl); }

      set { Set(() => HelpHtmlUrl, value); }
    }

    public string Title
    {
      get { return Get(() => Title); }

      set { Set(() => Title, value); }
    }

    #endregion Map properties

    #region Constructor

    public HelpViewWindowViewModel() : base()
    {
      Mediator.Register(MediatorMessages.ShowHtmlInSeparatedWindow, OnShowHelp);
    }

    #endregion Constructor

    private void OnShowHelp(object i_Obj)
    {
      // Clearing and raising first makes bindings see a change even when the same URL is shown
      // again; payloads that are not HtmlEmbeddedControlInfo leave the URL empty.
      HelpHtmlUrl = string.Empty;
      RaisePropertyChanged(() => HelpHtmlUrl);

      var info = i_Obj as HtmlEmbeddedControlInfo;
      if (info is not null)
      {
        Title = info?.Title;
        HelpHtmlUrl = info?.Uri;
      }
    }

    #region Interface Implementations

    public override void Load()
    {
    }

    public override void UnLoad()
    {
      Mediator.NotifyColleagues(MediatorMessages.ClosedHelpInSeparatedWindow);
    }

    #endregion Interface Implementations
  }
}

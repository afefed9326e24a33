/*
 * Settings for one help provider: help type, HTML hosting, file name, a local HTML alternative and
 * whether to embed a browser.
 */
using Garrolor.Help.View.Enums;

namespace Garrolor.Help.View.Interfaces
{
  public interface IHelpProviderInfo
  {
    ViewHelpType HelpType { get; set; }      
    HtmlHostType HostType { get; set; }
    string HelpFileName { get; set; }
    string HtmlLocalFileAlternative { set; get; }
    bool HtmlUseEmbeddedBrowser { set; get; }
  }
}

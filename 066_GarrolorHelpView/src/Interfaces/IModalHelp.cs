/*
 * Contract for modal help: ShowModalHelp takes a HelpMessage, and the OnModalHelpClosed event
 * passes only the sender.
 */
using Cannoli.UnityBootstrap;
using Garrolor.Help.View.Models;

namespace Garrolor.Help.View.Interfaces
{
  public delegate void OnModalHelpClosed(object i_Sender);

  [Unity(Type = UnityType.Interface)]
  public interface IModalHelp
  {
    void ShowModalHelp(HelpMessage helpMessage);
    event OnModalHelpClosed OnModalHelpClosed;
  }
}

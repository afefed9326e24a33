/*
 * Contract for the non-modal help view: showing the main page or help for an object, registering
 * topics globally or per assembly and file, and building providers per assembly. It also covers
 * closing and visibility callbacks.
 */
using System;
using Cannoli.UnityBootstrap;

namespace Garrolor.Help.View.Interfaces
{
  [Unity(Type = UnityType.Interface)]
  public interface IHelpView
  {
    void ShowMainPage();
    void ShowHelp(object i_Object = null);
    void AddHelpTopic(string i_TopicKey, object i_Topic);
    void AddContextHelpTopic(string i_AssemblyName,
                             string i_HelpFileName, string i_TopicKey, object i_Topic);
    void CloseHelp(bool i_IsWindowLocationChanging = false);

    Action<bool> OnVisibilityChanged { set; get; }
    void MakeHelpProvider(string i_AssemblyName, IHelpProviderInfo i_HelpProviderInfo);
  }
}

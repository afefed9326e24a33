/*
 * Declares the help error event, whose handlers receive the sender and an IHelpError.
 */
using Cannoli.UnityBootstrap;
using System;

namespace Garrolor.Help.View.Errors
{
  public delegate void HelpErrorHandler(object i_Sender, IHelpError i_HelpError);

  [Unity(Type = UnityType.Interface)]
  public interface IHelpErrorHandler
  {
    event HelpErrorHandler OnHelpError;
  }
}

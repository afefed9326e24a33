/*
 * Identifiers of the mediator messages used by the help view.
 */
namespace Garrolor.Help.View.Mediator
{
  public enum MediatorMessages
  {
    WebControlCreated,
    ShowHtmlEmbeddedControl,
    ShowHtmlInSeparatedWindow,
    ClosedHelpInSeparatedWindow

  }
}

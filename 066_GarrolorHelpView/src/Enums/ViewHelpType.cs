/*
 * Kinds of help a provider shows: generic, CHM or HTML.
 */
namespace Garrolor.Help.View.Enums
{
  public enum ViewHelpType
  {
    Generic,
    ChmHelp,
    HtmlHelp
  }
}

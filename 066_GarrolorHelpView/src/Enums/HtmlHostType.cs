/*
 * Where HTML help is hosted: nowhere, a local file, web or secure web.
 */
namespace Garrolor.Help.View.Enums
{
  public enum HtmlHostType
  {
    None,
    HtmlLocal,
    HtmlWeb,
    HtmlWebSecure
  }
}

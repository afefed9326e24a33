/*
 * Distinguishes a help file that is missing from one never named.
 */
namespace Garrolor.Help.View.Enums
{
  public enum FileErrorTypes
  {
    FileNotFound,
    FileNotSpecified
  }
}

/*
 * Help error about a file, telling whether it was missing or unspecified.
 */
using Garrolor.Help.View.Enums;

namespace Garrolor.Help.View.Errors
{
  public interface IHelpFileError : IHelpError
  {
    FileErrorTypes ErrorType { get; }    
    string HelpFileName { get; }
    
  }
}

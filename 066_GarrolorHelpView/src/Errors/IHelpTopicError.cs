/*
 * Help error naming both the help file and the topic involved.
 */
namespace Garrolor.Help.View.Errors
{
  public interface IHelpTopicError : IHelpError
  {
    string HelpFileName { get; }
    string Topic { get; }
   

  }
}

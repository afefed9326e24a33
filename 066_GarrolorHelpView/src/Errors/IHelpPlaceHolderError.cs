/*
 * Help error carrying the name of the placeholder file involved.
 */
namespace Garrolor.Help.View.Errors
{
  public interface IHelpPlaceHolderError : IHelpError
  {
    string PlaceHolderFileName { get; }
   

  }
}

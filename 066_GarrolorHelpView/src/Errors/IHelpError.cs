namespace Garrolor.Help.View.Errors
{
  /// <summary>
  /// A help error reported through IHelpErrorHandler.OnHelpError; the kinds are IHelpFileError,
  /// IHelpPlaceHolderError and IHelpTopicError.
  /// </summary>
  public interface IHelpError
  {
  }
}

using System.Collections.Generic;
using System.Windows;

namespace SizeCommandViewControl.ViewModels
{
  /// <summary>
  /// Class to hold all the details required for details for deciding the size symbol.
  /// </summary>
  class SizeSymbolChangeArg
  {
    #region Properties
    /// <summary>
    /// String to store the length value entered by the user.
    /// </summary>
    public string Length { get; set; }

    /// <summary>
    /// String to store the Between From value entered by the user.
    /// </summary>
    public string BetweenFroom { get; set; }

    /// <summary>
    /// String to store the Between To value entered by the user.
    /// </summary>
    public string BetweenTo { get; set; }

    /// <summary>
    /// Boolean flag to store where Between symbol is selected or deselected
    /// </summary>
    public bool IsUpper { get; set; }

    #endregion Properties

    /// <summary>
    /// Datamodel to store the size symbol (+/- etc) and to store its inclusion flag (TRUE for Include value).
    /// </summary>
    public List<SizeSymbol> SizeSymbols = new List<SizeSymbol>();
  }
}

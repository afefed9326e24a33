/*
 * Data holder carrying the file name of a help placeholder error.
 */
using Garrolor.Help.View.Errors;

namespace Garrolor.Help.View.Models
{
    public class HelpPlaceHolderError : IHelpPlaceHolderError
    {
        public string PlaceHolderFileName { get; set; }
    }
}

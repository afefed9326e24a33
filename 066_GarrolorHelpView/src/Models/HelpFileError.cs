/*
 * Data holder pairing a help file name with the kind of file error found.
 */
using Garrolor.Help.View.Errors;
using Garrolor.Help.View.Enums;

namespace Garrolor.Help.View.Models
{
    public class HelpFileError : IHelpFileError
    {
        public FileErrorTypes ErrorType { get; set; }
        public string HelpFileName { get; set; }
    }
}

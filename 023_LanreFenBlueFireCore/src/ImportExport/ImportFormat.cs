using LanreFen.BlueFire.Core.Math.Units;
using System.Collections.Generic;

// ReSharper disable once CheckNamespace
namespace LanreFen.BlueFire.Core.ImportExport
{
    /// <summary>
    /// Settings used to read a delimited file; the lists start empty, never null.
    /// </summary>
    public class ImportFormat
    {
        public ImportFormat()
        {
            DataStructureItems = new List<DataStructureItem>();
            // Lines starting with one of these tokens are meant to be treated as comments.
            CommentTokens = new List<string>();
            UnitSystem = new UnitSystem();
        }

        public DelimiterType Delimiter { get; set; }
        public DecimalNumberSeparators DecimalSeparator { get; set; }
        public ThousandsNumberSeparators ThousandsSeparator { get; set; }
        public List<string> CommentTokens { get; set; }

        /// <summary>
        /// number of lines to skip at the beginning of the (csv) file.
        /// </summary>
        public int SkipFirstNLines { get; set; }

        /// <summary>
        /// position of the parameter (type) value
        /// </summary>
        public List<DataStructureItem> DataStructureItems { get; set; }

        public UnitSystem UnitSystem { get; set; }
    }
}

using System.Collections.Generic;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// One numbered entry of a main catalog; Number is the key ReadFile and Search use to merge
    /// lines.
    /// </summary>
    public class classQdasCatalogValue
    {
        public int Number
        {
            get;
            set;
        }

        /// <summary>
        /// Data Type, such a Float or Integer
        /// </summary>
        public string Kxxx2
        {
            get;
            set;
        }

        /// <summary>
        /// Name of item, such a dimension characteristic measurement
        /// </summary>
        public string Kxxx3
        {
            get;
            set;
        }

        /// <summary>
        /// Value assignment
        /// </summary>
        public string Kxxx4
        {
            get;
            set;
        }

        /// <summary>
        /// Set only from the obsolete flag lines after a file has been fully read.
        /// </summary>
        public bool IsObsolete { get; set; } = false;

        /// <summary>
        /// Null until the first K4xx9 line for this Number.
        /// </summary>
        public List<string> ValueList { get; set; }

        public classQdasCatalogValue()
        {

        }

        /// <param name="number"></param>
        public classQdasCatalogValue(int number)
        {
            Number = number;
        }
    }
}

using System.Collections.Generic;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// A numbered sub-catalog; SubCatalogItems hold the numbers of catalog values as text.
    /// </summary>
    public class classQdasSubCatalog
    {
        public string CatalogName { get; set; }

        /// <summary>
        /// 0 is the number of the main catalog name line, so a real sub-catalog has a nonzero
        /// number.
        /// </summary>
        public int SubCatalogNumber { get; set; } = 0;

        /// <summary>
        /// Null until the first item is added; getSubCatalogValues assumes it is set.
        /// </summary>
        public List<string> SubCatalogItems { get; set; }

        public classQdasSubCatalog()
        {

        }

        /// <summary>
        /// Constructor with catalog name
        /// </summary>
        /// <param name="catalogName"></param>
        public classQdasSubCatalog(string catalogName)
        {
            this.CatalogName = catalogName;
        }

        /// <summary>
        /// Constructor with catalog name and classification number
        /// </summary>
        /// <param name="catalogName"></param>
        /// <param name="subCatalogNumber"></param>
        public classQdasSubCatalog(string catalogName, int subCatalogNumber)
        {
            this.CatalogName = catalogName;
            this.SubCatalogNumber = subCatalogNumber;
        }

    }
}

/*
 * Holds sub-catalogs keyed by SubCatalogNumber, with lookup, delete, an existence check and
 * sorting. Sorting has a single key, which SortFor stores in mySortFor and the comparer reads.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// Class is the collection of 
    /// "classQdasSubCatalog" objects!
    /// </summary>
    [Serializable]
    public class CollectionQdasSubCatalogs : List<
        classQdasSubCatalog>
    {
        #region Member Variables

        private EnumWeldetroSubCatalogSortFor mySortFor;
        #endregion

        #region Public Variables + Methods
        public CollectionQdasSubCatalogs() { }
        public CollectionQdasSubCatalogs(
            ICollection<classQdasSubCatalog> collection)
            : base(collection) { }

        public classQdasSubCatalog Search(int number)
        {
            // searches in "numbers only"! not in  texts!
            foreach(classQdasSubCatalog subCat in this)
            {
                // Returns the first sub-catalog with that number, or null when none matches.
                if (subCat.SubCatalogNumber == number)
                    return subCat;
            }
            return null;
        }

        /// <summary>
        /// Removes the first match only; returning at once avoids continuing the foreach over the
        /// modified list.
        /// </summary>
        public bool Delete(int number)
        {
            foreach (classQdasSubCatalog loc in this)
                if (loc.SubCatalogNumber == number)
                {
                    Remove(loc);
                    return true;
                }

            return false;
        }

        public void SortFor(EnumWeldetroSubCatalogSortFor sortFor)
        {
            mySortFor = sortFor;
            Sort(WeldetroCatalogComparisor);
        }

        private int WeldetroCatalogComparisor(classQdasSubCatalog x,
            classQdasSubCatalog y)
        {
            try
            {
                // With one key defined, the default branch is reached only by a value outside the
                // enum, and the catch returns -1 for it.
                switch (mySortFor)
                {
                    case EnumWeldetroSubCatalogSortFor.SubCatalogNumber:
                        int loc = x.SubCatalogNumber;
                        return loc.CompareTo(y.SubCatalogNumber);


                    default:
                        throw new ArgumentOutOfRangeException();
                }
            }
            catch (Exception)
            {
                return -1;
            }
        }

        /// <summary>
        /// True when any sub-catalog has that number.
        /// </summary>
        public bool MatchcodeChecken(int matchcode)
        {
            foreach (classQdasSubCatalog loc in this)
                if (loc.SubCatalogNumber == matchcode)
                    return true;

            return false;
        }
        #endregion

        #region Inner classes

        public enum EnumWeldetroSubCatalogSortFor
        {
            SubCatalogNumber
        }

        #endregion
    }
}

using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace PcdWeldetro_ObjectLibrary
{
    /// <summary>
    /// Class is the collection of 
    /// "classWeldetroSubCatalog" objects!
    /// </summary>
    [Serializable]
    public class CollectionWeldetroSubCatalogs : List<
        classWeldetroSubCatalog>
    {
        #region Member Variables

        private EnumWeldetroSubCatalogSortFor mySortFor;
        #endregion

        #region Public Variables + Methods
        public CollectionWeldetroSubCatalogs() { }
        public CollectionWeldetroSubCatalogs(
            ICollection<classWeldetroSubCatalog> collection)
            : base(collection) { }

        /// <summary>
        /// Returns null when no match is found.
        /// </summary>
        public classWeldetroSubCatalog Search(int number)
        {
            // searches in "numbers only"! not in  texts!
            foreach(classWeldetroSubCatalog subCat in this)
            {
                if (subCat.SubCatalogNumber == number)
                    return subCat;
            }
            return null;
        }

        /// <summary>
        /// Only the first match is removed; the method returns immediately so the enumeration never
        /// continues after the list changes.
        /// </summary>
        public bool Delete(int number)
        {
            foreach (classWeldetroSubCatalog loc in this)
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

        /// <summary>
        /// The only supported key is SubCatalogNumber; anything else ends up as -1.
        /// </summary>
        private int WeldetroCatalogComparisor(classWeldetroSubCatalog x,
            classWeldetroSubCatalog y)
        {
            try
            {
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

        public bool MatchcodeChecken(int matchcode)
        {
            foreach (classWeldetroSubCatalog loc in this)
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

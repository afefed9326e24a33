/*
 * Holds catalog values keyed by an int Number. It offers lookup, delete, an existence check, and
 * sorting by Number or by a chosen Kxxx text. SortFor sets the key in mySortFor, and the comparer
 * reads it while List.Sort runs.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// Class is the collection of 
    /// "classQdasCatalogValue" objects!
    /// </summary>
    [Serializable]
    public class CollectionQdasCatalogValues : List<classQdasCatalogValue>
    {
        #region Member Variables

        private EnumWeldetroCatalogValuesSortFor mySortFor;
        #endregion

        #region Public Variables + Methods
        public CollectionQdasCatalogValues() { }
        public CollectionQdasCatalogValues(
            ICollection<classQdasCatalogValue> collection)
            : base(collection) { }
         /// <summary>
         /// Returns the first item with that Number, or null; the process parameter collection's
         /// Search instead returns a new empty item.
         /// </summary>
         public classQdasCatalogValue Search(
            int number)
        {
            foreach (classQdasCatalogValue loc in this)
                if (loc.Number == number)
                    return loc;

            return null;
        }

        /// <summary>
        /// Only the first match is removed. The immediate return keeps the foreach from going on
        /// over a changed list, which would throw.
        /// </summary>
        public bool Delete(int number)
        {
            foreach (classQdasCatalogValue loc in this)
                if (loc.Number == number)
                {
                    Remove(loc);
                    return true;
                }

            return false;
        }

        public void SortFor(EnumWeldetroCatalogValuesSortFor sortFor)
        {
            mySortFor = sortFor;
            Sort(WeldetroCatalogValueComparisor);
        }

        private int WeldetroCatalogValueComparisor(classQdasCatalogValue x,
            classQdasCatalogValue y)
        {
            try
            {
                // NUMBER compares ints. Kxxx2 to Kxxx4 compare as ordinal text, so "10" sorts
                // before "9".
                switch (mySortFor)
                {
                    case EnumWeldetroCatalogValuesSortFor.NUMBER:
                        int loc = x.Number;
                        return loc.CompareTo(y.Number);

                    case EnumWeldetroCatalogValuesSortFor.Kxxx2:
                        return String.Compare(x.Kxxx2, y.Kxxx2, StringComparison.Ordinal);

                    case EnumWeldetroCatalogValuesSortFor.Kxxx3:
                        return String.Compare(x.Kxxx3, y.Kxxx3, StringComparison.Ordinal);

                    case EnumWeldetroCatalogValuesSortFor.Kxxx4:
                        return String.Compare(x.Kxxx4, y.Kxxx4, StringComparison.Ordinal);

                    // Unknown keys always return -1, which leaves the sort order
                    // undefined for them.
                    default:
                       
                        return -1;
                    // the keys can not be evaluated this way, because unit is..
                    //  sometimes text and sometimes number
                    case EnumWeldetroCatalogValuesSortFor.Kxxx5 :
                         // Reporting 0 treats every pair as equal; since List.Sort is not stable,
                         // the previous order is not guaranteed to survive.
                         return 0;
                    case EnumWeldetroCatalogValuesSortFor.Kxxx6:
                         return 0;
                }
            }
            catch (Exception)
            {
                return -1;
            }
        }

        /// <summary>
        /// True when any item has the given Number.
        /// </summary>
        public bool MatchcodeChecken(int matchcode)
        {
            foreach (classQdasCatalogValue loc in this)
                if (loc.Number == matchcode)
                    return true;

            return false;
        }

        #endregion

        #region Inner classes

        public enum EnumWeldetroCatalogValuesSortFor
        {
            NUMBER,
            Kxxx2,
            Kxxx3,
            Kxxx4,
            Kxxx5,
            Kxxx6
        }

        #endregion

    }
}

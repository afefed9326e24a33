/*
 * Holds catalog process parameter values keyed by an int Number. It offers lookup, delete, an
 * existence check, and sorting by Number or by the Kxxx5 or Kxxx6 text. SortFor stores the key,
 * and the private comparer reads it during List.Sort.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// Class is the collection of 
    /// "classQdasCatalogProcessParameterValue" objects!
    /// </summary>
    [Serializable]
    public class CollectionQdasCatalogProcessParameterValues : List<
        classQdasCatalogProcessParameterValue>
    {
        #region Member Variables

        private EnumWeldetroCatalogProcessParameterValuesSortFor mySortFor;
        #endregion

        #region Public Variables + Methods
        public CollectionQdasCatalogProcessParameterValues() { }
        public CollectionQdasCatalogProcessParameterValues(
            ICollection<classQdasCatalogProcessParameterValue> collection)
            : base(collection) { }

  

        /// <summary>
        /// Returns the first item with that Number. With no match it returns a new empty item
        /// rather than null, so a miss cannot be detected with a null test.
        /// </summary>
        public classQdasCatalogProcessParameterValue Search(
            int number)
        {
            classQdasCatalogProcessParameterValue locWeldetroCatalogData =
                new classQdasCatalogProcessParameterValue();
            foreach (classQdasCatalogProcessParameterValue weldetroCatalogData in this)
            {
                if (weldetroCatalogData.Number == number)
                {
                    locWeldetroCatalogData = weldetroCatalogData;
                    break;
                }
            }
            return locWeldetroCatalogData;
        }

        /// <summary>
        /// Removes only the first item with the given Number. Returning right after Remove matters,
        /// because continuing the foreach over the changed list would throw
        /// InvalidOperationException.
        /// </summary>
        public bool Delete(int number)
        {
            foreach (classQdasCatalogProcessParameterValue loc in this)
                if (loc.Number == number)
                {
                    Remove(loc);
                    return true;
                }

            return false;
        }

        public void SortFor(EnumWeldetroCatalogProcessParameterValuesSortFor sortFor)
        {
            mySortFor = sortFor;
            Sort(WeldetroCatalogProcessParameterValueComparisor);
        }

        private int WeldetroCatalogProcessParameterValueComparisor(classQdasCatalogProcessParameterValue x,
            classQdasCatalogProcessParameterValue y)
        {
            try
            {
                // NUMBER compares ints and the text keys compare ordinally. Any other value
                // reaches the throw, and the catch returns -1.
                switch (mySortFor)
                {
                    case EnumWeldetroCatalogProcessParameterValuesSortFor.NUMBER:
                        int loc = x.Number;
                        return loc.CompareTo(y.Number);

                    case EnumWeldetroCatalogProcessParameterValuesSortFor.Kxxx5:
                        return String.Compare(x.Kxxx5, y.Kxxx5, StringComparison.Ordinal);

                    case EnumWeldetroCatalogProcessParameterValuesSortFor.Kxxx6:
                        return String.Compare(x.Kxxx6, y.Kxxx6, StringComparison.Ordinal);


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
        /// True when any item has that Number; the same test as Search without building a result.
        /// </summary>
        public bool MatchcodeChecken(int matchcode)
        {
            foreach (classQdasCatalogProcessParameterValue loc in this)
                if (loc.Number == matchcode)
                    return true;

            return false;
        }

        #endregion

        #region Inner classes

        public enum EnumWeldetroCatalogProcessParameterValuesSortFor
        {
            NUMBER,
            Kxxx5,
            Kxxx6
        }

        #endregion

    }
}

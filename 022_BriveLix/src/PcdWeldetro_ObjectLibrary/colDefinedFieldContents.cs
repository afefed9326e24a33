/*
 * Models field content entries that pair a description with a value, a list of such entries, and a
 * list of those lists. Both the entry and the entry list express equality only through CompareTo,
 * which returns 0 for equal and -1 otherwise. The list compares entry by entry using the entry's
 * CompareTo. The list can also be searched by value, sorted by value or description, and written
 * to or read from an XML file.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.IO;

namespace PcdQdas_ObjectLibrary
{
    [Serializable]
    public class classDefinedFieldContent : IComparable
    {
        #region Member Variables
        #endregion
        #region Public Variables + Methods
        public string Description { get; set; }
       public string Value { get; set; }
        /// <summary>
        /// Two entries are equal only when both Description and Value match ordinally, and two null
        /// descriptions count as equal. A null or non-matching argument gives -1, never 1, so the
        /// result is not an ordering.
        /// </summary>
        public int CompareTo(object obj)
        {
            var locItem = obj as classDefinedFieldContent;

            if (locItem != null && String.CompareOrdinal(Description, locItem.Description) == 0 && String.CompareOrdinal(Value, locItem.Value) == 0)
                return 0;

            return -1;
        }

        #endregion
    }

    /// <summary>
    /// A list whose elements are whole CollectionDefinedFieldContents lists.
    /// </summary>
    public class colDefinedFieldContents : List<CollectionDefinedFieldContents>
    {
        public colDefinedFieldContents() { }

        public colDefinedFieldContents(
          ICollection<CollectionDefinedFieldContents> collection)
          : base(collection) { }
    }

    /// <summary>
    /// Class is the collection of 
    /// "classDefinedFieldContent" objects!
    /// </summary>
    [Serializable]
    public class CollectionDefinedFieldContents : List<
        classDefinedFieldContent>, IComparable
    {
        #region Public Variables + Methods

        /// <summary>
        /// Set by SortFor and read by DefinedFieldContentComparisor during the sort.
        /// </summary>
        private EnumDefinedFieldContentsSortFor mySortFor;

        public CollectionDefinedFieldContents() { }
        public CollectionDefinedFieldContents(
            ICollection<classDefinedFieldContent> collection)
            : base(collection) { }

        /// <summary>
        /// Returns the entries whose Value equals text exactly; descriptions are not searched, and
        /// no match gives an empty collection.
        /// </summary>
        public CollectionDefinedFieldContents
            Search(string text)
        {
            CollectionDefinedFieldContents locCol =
                new CollectionDefinedFieldContents();
            foreach (classDefinedFieldContent definedFieldContent in this)
            {
                if (definedFieldContent.Value == text)
                    locCol.Add(definedFieldContent);
            }

            return locCol;
        }

        public void SortFor(EnumDefinedFieldContentsSortFor sortFor)
        {
            mySortFor = sortFor;
            Sort(DefinedFieldContentComparisor);
        }

        private int DefinedFieldContentComparisor(classDefinedFieldContent x,
            classDefinedFieldContent y)
        {
            try
            {
                // An unknown key reaches the throw, and the catch returns -1.
                switch (mySortFor)
                {
                    case EnumDefinedFieldContentsSortFor.VALUE:
                        return String.Compare(x.Value, y.Value, StringComparison.Ordinal);

                    case EnumDefinedFieldContentsSortFor.DESCRIPTION:
                        return String.Compare(x.Description, y.Description, StringComparison.Ordinal);

                    default:
                        throw new ArgumentOutOfRangeException();
                }
            }
            catch (Exception)
            {
                return -1;
            }
        }

        public bool MatchcodeChecken(string matchcode)
        {
            foreach (classDefinedFieldContent loc in this)
                if (loc.Value == matchcode)
                    return true;

            return false;
        }

        /// <summary>
        /// Any failure, such as a bad path or a serialization error, is passed on to the caller.
        /// If an exception occurs after the file is opened,
        /// the writer is not closed.
        /// </summary>
        public void XMLSerializeDefinedFieldContents(string fileName)
        {
            try
            {
                XmlSerializer serializer =
                  new XmlSerializer(typeof(CollectionDefinedFieldContents));

                StreamWriter writer = new StreamWriter(fileName);
                serializer.Serialize(writer, this);
                writer.Flush();
                writer.Close();
            }
            catch (Exception )
            {
                throw;
            }
        }

        /// <summary>
        /// A missing file or malformed XML yields an empty collection instead of an exception.
        /// </summary>
        public static CollectionDefinedFieldContents
                XmlDeserializeDefinedFieldContents(string fileName)
        {
            try
            {
                XmlSerializer serializer =
                  new XmlSerializer(typeof(CollectionDefinedFieldContents));

                StreamReader reader = new StreamReader(fileName);
                object locObject = serializer.Deserialize(reader);

                reader.Dispose();
                reader.Close();

                return ((CollectionDefinedFieldContents)locObject);
            }
            catch (Exception )
            {
                return new CollectionDefinedFieldContents();
            }
        }

        /// <summary>
        /// Order matters: lists holding the same entries in different positions give -1. Example:
        /// [a, b] compared with [a, b] gives 0, but compared with [b, a] it gives -1 at index 0.
        /// Lists of different lengths give -1 without their entries being compared.
        /// </summary>
        public new int CompareTo(object obj)
        {
            CollectionDefinedFieldContents locCol = obj as CollectionDefinedFieldContents;

            if (locCol == null)
                return -1;

            if (Count != locCol.Count)
                return -1;

            for (int i = 0; i < Count; i++)
            {
                if (this[i].CompareTo(locCol[i]) == -1)
                    return -1;
            }
            return 0;
        }

        #endregion

        #region Inner classes

        public enum EnumDefinedFieldContentsSortFor
        {
            VALUE,
            DESCRIPTION
        }
        public delegate bool MatchcodeCheckenDelegate(string matchcode);

        #endregion
    }
}

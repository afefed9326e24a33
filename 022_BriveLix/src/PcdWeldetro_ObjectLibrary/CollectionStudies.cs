/*
 * Keeps studies in a list that can be looked up by name, sorted by a key stored before sorting,
 * and written to or read from an XML file as a whole. The name lookups use different case rules.
 * Search, SearchItemIndex and MatchcodeChecken compare exactly, while Contains ignores case under
 * the current culture.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.IO;
using System.Linq;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// Class is the collection of 
    /// "class Study" objects!
    /// </summary>
    [Serializable]
    public class CollectionStudies : List<
        classStudy>
    {
        #region Member Variables

        private EnumStudiesSortFor mySortFor;

        #endregion

        #region Public Variables + Methods        
        public CollectionStudies() { }
        public CollectionStudies(
            ICollection<classStudy> collection)
            : base(collection) { }

        /// <summary>
        /// Gives the same result as SearchItemIndex: the index of the first exact, case-sensitive
        /// name match, or -1.
        /// </summary>
        public int Search(string studyName)
        {
            int locPos = 0;
            foreach (classStudy loc in this)
            {
                if (loc.StudyName == studyName)
                {
                    return locPos;
                }
                locPos++;
            }
            return -1;
        }

        public int SearchItemIndex(string studyName)
        {
            int locPos = 0;
            foreach (classStudy loc in this)
            {
                if (loc.StudyName == studyName)
                {
                    return locPos;
                }
                locPos++;
            }
            return -1;
        }
 
        /// <summary>
        /// Returns null when no study has exactly that name.
        /// </summary>
        public classStudy SearchItem(string studyName)
        {
            int i = SearchItemIndex(studyName);
            if (i < 0) return null;
            return this[i];
        }

        /// <summary>
        /// A string overload beside List.Contains. Because case is ignored, Contains("abc") can be
        /// true for a study named "ABC" while SearchItem("abc") returns null.
        /// </summary>
        public bool Contains(string studyName)
        {
            return this.Any(locStudy =>
                string.Equals(locStudy.StudyName, studyName, StringComparison.CurrentCultureIgnoreCase));
        }

        public void SortFor(EnumStudiesSortFor sortFor)
        {
            mySortFor = sortFor;
            Sort(StudyComparisor);
        }

        private int StudyComparisor(classStudy x,
            classStudy y)
        {
            try
            {
                switch (mySortFor)
                {
                    case EnumStudiesSortFor.StudyName:
                        return String.Compare(x.StudyName, y.StudyName, StringComparison.Ordinal);

                    // Date_Time is compared as text, so the order is chronological only where the
                    // stored format sorts lexically, year first.
                    case EnumStudiesSortFor.DateTime:
                        return String.Compare(x.Date_Time, y.Date_Time, StringComparison.Ordinal);

                    case EnumStudiesSortFor.StudyType:
                        // An unknown key reaches the default throw, and the catch returns -1.
                        return x.StudyType.CompareTo(y.StudyType);

                    default:
                        throw new ArgumentOutOfRangeException();
                }
            }
            catch (Exception)
            {
                return -1;
            }
        }

        public bool MatchcodeChecken(string studyName)
        {
            return this.Any(locItem => locItem.StudyName == studyName);
        }

        /// <summary>
        /// The file is created or overwritten, and exceptions from opening or serializing reach the
        /// caller.
        /// </summary>
        public void XMLSerializeStudies(string fileName)
        {
            XmlSerializer serializer = 
                new XmlSerializer(typeof(CollectionStudies));

            StreamWriter writer = new StreamWriter(fileName);
            serializer.Serialize(writer, this);
            writer.Flush();
            writer.Close();
        }

        public static CollectionStudies
                XmlDeserializeStudies(string fileName)
        {
            // Any failure, including a missing or malformed file, yields an empty collection
            // instead of an exception.
            try
            {
                XmlSerializer serializer =
                  new XmlSerializer(typeof(CollectionStudies));

                StreamReader reader = new StreamReader(fileName);
                object locObject = serializer.Deserialize(reader);

                // A null result is turned into an exception so that the catch returns an empty
                // collection.
                if (locObject == null) throw new ArgumentNullException("locObject");
                reader.Dispose();
                reader.Close();

                return ((CollectionStudies)locObject);
            }
            catch (Exception )
            {
                return new CollectionStudies();
            }
        }



        #endregion

        #region Inner classes

        public enum EnumStudiesSortFor
        {
            StudyName,
            StudyType,
            DateTime
        }

        public delegate bool MatchcodeCheckenDelegate(string matchcode);
        #endregion
    }
}

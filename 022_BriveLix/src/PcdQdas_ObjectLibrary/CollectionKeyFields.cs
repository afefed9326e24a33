/*
 * Holds the list of key field definitions and offers lookup by key or catalog name, sorting by key
 * or field type, XML save and load, and element-wise cloning and comparison. When nothing matches,
 * a lookup returns a fresh empty classKeyField instead of null, so the result can be read without
 * a null test. Sorting stores the chosen criterion in a field, and the comparison method reads
 * that field during the sort.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    [Serializable]
    public class CollectionKeyFields : List<classKeyField>, ICloneable, IComparable
    {
        public CollectionKeyFields()
        {

        }

        public CollectionKeyFields(List<classKeyField> collection) : base(collection)
        {
        }

        /// <summary>
        /// Returns the first item whose Key equals key under ordinal string equality, so a later
        /// duplicate is never returned.
        /// </summary>
        public classKeyField Search(string key)
        {
            classKeyField search = new classKeyField();
            foreach (classKeyField item in this)
                if (item.Key == key)
                {
                    search = item;
                    break;
                }

            return search;
        }

        public classKeyField SearchKeyWithCatalog(string catalogKeyName)
        {
            classKeyField search = new classKeyField();
            foreach (classKeyField item in this)
                if (item.Catalog == catalogKeyName)
                {
                    search = item;
                    break;
                }

            return search;
        }

        public bool ContainKey(string key)
        {
            return this.Any(locKeyField => locKeyField.Key == key);
        }

        public enum EnumKeyFieldsSortFor
        {
            KEY,
            FIELDTYPE
        }

        private EnumKeyFieldsSortFor mySortFor;

        /// <summary>
        /// The criterion must be stored before Sort runs, because KeyFieldComparisor reads
        /// mySortFor on every comparison instead of taking it as an argument.
        /// </summary>
        public void SortFor(EnumKeyFieldsSortFor sortFor)
        {
            mySortFor = sortFor;
            Sort(KeyFieldComparisor);
        }

        int KeyFieldComparisor(classKeyField x, classKeyField y)
        {
            // Any exception, including the one thrown for an unknown criterion, turns into -1.
            try
            {
                switch (mySortFor)
                {
                    case EnumKeyFieldsSortFor.KEY:
                        // Ordinal comparison orders by character code, so "K1002" precedes "K1010"
                        // and upper-case letters sort before lower-case ones.
                        return string.Compare(x.Key, y.Key, StringComparison.Ordinal);
                    case EnumKeyFieldsSortFor.FIELDTYPE:
                        return string.Compare(x.FieldType, y.FieldType, StringComparison.Ordinal);
                    default:
                        throw new ArgumentOutOfRangeException();
                }
            }
            catch (Exception) { return -1; }
        }

        /// <summary>
        /// Matches the signature of MatchcodeChecken, so that method can be passed wherever this
        /// delegate is expected.
        /// </summary>
        public delegate bool MatchcodeCheckenDelegate(string matchCode);

        /// <summary>
        /// Gives the same answer as ContainKey: both test whether any item has an equal Key.
        /// </summary>
        public bool MatchcodeChecken(string matchCode)
        {
            return this.Any(locItem => locItem.Key == matchCode);
        }

        /// <summary>
        /// Returns false on any exception, such as an unwritable path; on success the file holds
        /// the whole list as XML.
        /// </summary>
        public bool XMLSerializeKeyFields(string fileName)
        {
            XmlSerializer writer =
                    new XmlSerializer(typeof(CollectionKeyFields));

            try
            {
                StreamWriter file = new StreamWriter(fileName);
                writer.Serialize(file, this);

                file.Flush();
                file.Dispose();
                file.Close();
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// A missing or malformed file yields an empty collection, so an empty result cannot be
        /// told apart from a file with no entries.
        /// </summary>
        public static CollectionKeyFields XmlDeserializeKeyFields(string fileName)
        {
            try
            {
                XmlSerializer reader = new XmlSerializer(typeof(CollectionKeyFields));

                StreamReader file = new StreamReader(fileName);
                object locKeyFields = reader.Deserialize(file);

                file.Dispose();
                file.Close();

                return (CollectionKeyFields)locKeyFields;
            }
            catch (Exception)
            {
                return new CollectionKeyFields();
            }
        }

        public object Clone()
        {
            CollectionKeyFields locResult = new CollectionKeyFields();
            // Each element is replaced by the result of its own Clone, cast to classKeyField; how
            // deep that copy goes depends on classKeyField.Clone.
            locResult.AddRange(this.Select(keyField => (classKeyField)keyField.Clone()));

            return locResult;
        }

        /// <summary>
        /// Returns 0 only when obj is a CollectionKeyFields with the same count and an equal
        /// element at every index. Any other case, including null, returns -1 and never 1. Order
        /// matters: the same items in a different order compare as -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            CollectionKeyFields locObj = obj as CollectionKeyFields;

            if (Count != locObj?.Count) return -1;

            for (int i = 0; i < Count; i++)
                if (!this[i].Equals(locObj[i])) return -1;

            return 0;
        }

        public override bool Equals(object obj)
        {
            return CompareTo(obj) == 0;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
    }
}

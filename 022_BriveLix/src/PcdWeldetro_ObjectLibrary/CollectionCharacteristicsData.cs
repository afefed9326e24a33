/*
 * Holds a list of characteristic records and answers lookups over it by PcdId, UID, file number
 * and order-in-file, plus counts derived from file numbers. Each record carries three positions.
 * CmdCounter is renumbered to the list index by Insert. OrderInFile is a numeric string giving the
 * record's 1-based place within its file. FileNumber names the file, and "ALL" and "NONE" serve as
 * markers rather than file numbers. After Insert the leading item holds CmdCounter 0, and the
 * counting members skip CmdCounter 0, which leaves that item out. SortFor stores a key in
 * mySortFor, and the private comparer reads it while List.Sort runs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// Class is the collection of 
    /// "classCharacteristicData" objects!
    /// </summary>
    [Serializable]
    public class CollectionCharacteristicsData : List<
        classCharacteristicData>
    {
        #region Member Variables

        /// <summary>
        /// Sort key read by DimensionValueComparisor; only SortFor assigns it, so it must be set
        /// before Sort runs and it keeps its value between calls.
        /// </summary>
        private EnumDimensionValuesSortFor mySortFor;

        #endregion

        #region Public Variables + Methods

        public CollectionCharacteristicsData() { }
        public CollectionCharacteristicsData(
            ICollection<classCharacteristicData> collection)
            : base(collection) { }

        /// <summary>
        /// Returns a new collection of the same item objects whose named property, converted with
        /// ToString, equals value ordinally. Items whose property value is null never match, and no
        /// match gives an empty collection.
        /// </summary>
        public CollectionCharacteristicsData Search(string propertyName, 
            string value)
        {
            CollectionCharacteristicsData locCol =
                new CollectionCharacteristicsData();
            foreach (classCharacteristicData charData in this)
            {
                object compVal = charData.GetPropertyValue(propertyName);
                if ((compVal != null) && String.Equals(compVal.ToString(),value, StringComparison.Ordinal))
                    locCol.Add(charData);
            }

            return locCol;
        }
        /// <summary>
        /// Searches in this collection for the strPcdId and
        /// returns the classCharacteristicData object,
        /// if exists. Otherwise returns a new empty object.
        /// </summary>
        /// <param name="strPcdId"></param>
        /// <returns></returns>
        public classCharacteristicData SearchId(string strPcdId)
        {
            classCharacteristicData locColCharData =
                new classCharacteristicData( );
            foreach (classCharacteristicData charData in this)
            {
                // Null PcdIds are skipped, so a null strPcdId never matches and the new empty
                // object is returned.
                if (charData.PcdId != null)
                {
                    if (charData.PcdId == strPcdId)
                    {
                        locColCharData = charData;
                        break;
                    }
                }
            }
            return locColCharData;
        }

        /// <summary>
        /// The key goes through a field because List.Sort takes a two-argument comparison; the sort
        /// runs in place.
        /// </summary>
        public void SortFor(EnumDimensionValuesSortFor sortFor)
        {
            mySortFor = sortFor;
            Sort(DimensionValueComparisor);
        }

        private int DimensionValueComparisor(classCharacteristicData x, 
            classCharacteristicData y)
        {
            try
            {
                // For both keys, ordinal String.Compare puts a null id before any non-null one. An
                // unknown key reaches the default throw, and the catch turns that into -1.
                switch (mySortFor)
                {
                    case EnumDimensionValuesSortFor.PcdId:
                        return String.Compare(x.PcdId, y.PcdId, StringComparison.Ordinal);

                    case EnumDimensionValuesSortFor.UID:
                        return String.Compare(x.UID, y.UID, StringComparison.Ordinal);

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
        /// Uses the same PcdId test as SearchId but only reports whether a match exists; its
        /// signature fits MatchcodeCheckenDelegate.
        /// </summary>
        public bool MatchcodeChecken(string matchcode)
        {
            foreach (classCharacteristicData loc in this ) 
                if (loc.PcdId != null) 
                    if (loc.PcdId == matchcode) 
                        return true;


            return false;
        }

        /// <summary>
        /// Returns the index of the first item whose PcdId equals pcdId, or -1. There is no null
        /// filter here, unlike SearchId, so a null pcdId finds the first item whose PcdId is null.
        /// </summary>
        public int SearchForItem(string pcdId)
        {
            int locPos = 0;
            foreach ( classCharacteristicData weldetroCharData in this  )
            {
                if (weldetroCharData.PcdId == pcdId)
                    return locPos;
                locPos++;
            }
            return -1;
        }

        /// <summary>
        /// Collects every item whose FileNumber matches ordinally, in list order, so "3" and "03"
        /// differ; the "ALL"/"NONE" properties and GetCharacteristicDataNumber build on it.
        /// </summary>
        public CollectionCharacteristicsData SearchItem(string strFileNumber)
        {
            CollectionCharacteristicsData locColCharData = 
                new CollectionCharacteristicsData();
            foreach(classCharacteristicData weldetroCharData in this )
            {
                if( String.CompareOrdinal(weldetroCharData.FileNumber, strFileNumber) == 0 )
                    locColCharData.Add( weldetroCharData );
            }

            return locColCharData;
        }

        /// <summary>
        /// Returns the first item of the given file whose OrderInFile, read as an int, equals
        /// intOrderInFile, or null. Convert.ToInt32 turns a null OrderInFile into 0 and throws on
        /// non-numeric text. The file check runs first and &amp;&amp; short-circuits, so only items
        /// of the wanted file are converted.
        /// </summary>
        public classCharacteristicData SearchItem(string strFileNumber, 
            int intOrderInFile)
        {
            foreach( classCharacteristicData weldetroCharData in this )
            {
                if ( String.CompareOrdinal(weldetroCharData.FileNumber, strFileNumber) == 0 
                    && Convert.ToInt32( weldetroCharData.OrderInFile) == ( intOrderInFile ))
                    return weldetroCharData;
            }
            return null;
        }

        /// <summary>
        /// Counts distinct file numbers among items with a non-zero CmdCounter, excluding "NONE"
        /// but not "ALL". Example: (CmdCounter, FileNumber) pairs (0,"1"), (1,"1"), (2,"2"),
        /// (3,"NONE"), (4,"ALL") count "1", "2" and "ALL", giving 3.
        /// </summary>
        public int NumberOfFiles
        {
            get
            {
                ArrayList locArrayList = new ArrayList();
                foreach ( classCharacteristicData weldetroCharData in this  )
                {
                    if( weldetroCharData.CmdCounter != 0 && weldetroCharData.FileNumber != "NONE" )
                        if( !locArrayList.Contains( weldetroCharData.FileNumber ))
                            locArrayList.Add( weldetroCharData.FileNumber );
                }
                return locArrayList.Count;
            }
        }

        /// <summary>
        /// True when every item with a non-zero CmdCounter is marked "NONE"; an empty collection,
        /// or one holding only a CmdCounter 0 item, also gives true.
        /// </summary>
        public bool MarkedNone
        {
            get
            {
                foreach ( classCharacteristicData charData in this )
                {
                    if( charData.CmdCounter != 0 && charData.FileNumber != "NONE" )
                        return false;
                }
                return true;
            }
        }

        public bool MarkedAll
        {
            get
            {
                // if no file number is found unequal to 0, NONE or ALL
                // return true, else return false;
                foreach ( classCharacteristicData charData in this )
                {
                    if( charData.CmdCounter != 0 && charData.FileNumber != "NONE" 
                        && charData.FileNumber != "ALL" )
                        return false;
                }
                // Also reached for an empty collection, which therefore reports true; items with
                // CmdCounter 0 never make the result false.
                return true;
            }
        }

        /// <summary>
        /// Uses the same filter as NumberOfFiles, in first-seen order, so its Count equals
        /// NumberOfFiles; the strings come back unparsed, "ALL" included.
        /// </summary>
        public List<string> GetFileNumberList()
        {
            List<string> fileNumberList = new List<string>();

            foreach ( classCharacteristicData charData in this ){
                if (charData.CmdCounter != 0 && charData.FileNumber != "NONE" )
                    {
                        if( !fileNumberList.Contains( charData.FileNumber ))
                        {
                            fileNumberList.Add( charData.FileNumber );
                        }
                    }
            }

            return fileNumberList;
        }

        public CollectionCharacteristicsData
            GetCharacteristicDataListByFileNumber(string fileNumber)
        {
            CollectionCharacteristicsData locData = new CollectionCharacteristicsData();

            const short firstKey = 0;
            // this[0] is placed first whatever its own FileNumber is; on an empty collection the
            // List indexer throws ArgumentOutOfRangeException.
            locData.Add(this[firstKey]);

            // The file's items follow in ascending numeric OrderInFile; because orderby converts
            // with Convert.ToInt32, "10" sorts after "9", which a text sort would not do.
            locData.AddRange(from charData in this
                            where charData.FileNumber == fileNumber
                            orderby Convert.ToInt32(charData.OrderInFile)
                            select charData);

            return locData;
        }

        /// <summary>
        /// Unlike the counting members, these two lookups do not filter on CmdCounter, so a leading
        /// item marked "ALL" or "NONE" is included.
        /// </summary>
        public CollectionCharacteristicsData CharacteristicsDataMarkedForAll
        {
            get
            {
                return SearchItem( "ALL" );
            }
        }
        public CollectionCharacteristicsData CharacteristicsDataMarkedForNothing
        {
            get
            {
                return SearchItem( "NONE" );
            }
        }

        /// <summary>
        /// return the number of found Characteristics for a file;
        /// </summary>
        /// <param name="fileNumber"></param>
        /// <returns></returns>
        public int GetCharacteristicDataNumber(int fileNumber)
        {
            // ToString("D") gives plain digits without padding, so 3 becomes "3" and items stored
            // as "03" are not counted.
            return ( this.SearchItem( fileNumber.ToString( "D" )).Count );
        }

        /// <summary>
        /// Renumber all Collection Items in their CmdCounter
        /// </summary>
        private void SortCmdCounter()
        {
            // Each item gets its current index, so the first item gets 0, the value that
            // NumberOfFiles, MarkedNone, MarkedAll, GetFileNumberList and Remove skip.
            int counter = 0;
            foreach ( classCharacteristicData charData in this )
            {
                charData.CmdCounter = counter;
                counter++;
            }
        }

        /// <summary>
        /// Renumber the OrderInFile of all Collection items
        /// with the given fileNumber
        /// </summary>
        /// <param name="fileNumber"></param>
        private void SortOrderInFileByFileNumber(string fileNumber)
        {
            // Example: items of file "2" at list positions 1, 4 and 5 receive "1", "2" and "3" in
            // list order, whatever they held before; other files keep their values.
            int num = 0 ;
            foreach ( classCharacteristicData weldetroCharData in this )
            {
                if( weldetroCharData.FileNumber == fileNumber )
                {
                    num ++ ;
                    weldetroCharData.OrderInFile = num.ToString( "D" );
                }
            }
        }

        public int Insert(classCharacteristicData charData)
        {
            int locPos = -1 ;
            var locCounter = 0 ;
            // If LastUID is set but no UID matches, the item is appended and 0 is returned.
            if( charData.LastUID != null )
            {
                // Scans from the start for the first UID equal to LastUID and places the item
                // right after it. Example: with UIDs A, B, C and LastUID B, locPos is 1, the item
                // is inserted at index 2, and 2 is returned.
                while (locCounter < Count)
                {
                    if (this[locCounter].UID == charData.LastUID)
                    {
                        locPos = locCounter ;
                    }
                    if (locPos != -1 )
                    {
                        // With an int first argument this resolves to List.Insert(int, item), not
                        // to this method.
                        Insert( locPos + 1, charData );
                        break; 
                    }
                    locCounter ++ ;
                }
                if (locPos == -1)
                    Add( charData );
            }
            else
                Add( charData );

            // Renumbering runs after every placement. CmdCounter then matches list positions
            // again, and the inserted item's file gets OrderInFile 1..k in list order; other files
            // are not renumbered.
            SortCmdCounter();
            SortOrderInFileByFileNumber( charData.FileNumber );
            // Returns the insert index, or 0 when the item was appended.
            return (locPos + 1);
        }

        /// <summary>
        /// Appends the items in order without renumbering CmdCounter or OrderInFile, unlike Insert.
        /// </summary>
        public void Add(CollectionCharacteristicsData collCharData)
        {
            foreach (classCharacteristicData charData in collCharData)
                Add(charData);
        }

        /// <summary>
        /// Hides List.Remove, so the renumbering runs only for calls made through a
        /// CollectionCharacteristicsData reference; the base bool result is returned boxed.
        /// </summary>
        public new object Remove(classCharacteristicData charData)
        {
            string fileNumber = charData.FileNumber;
            // A non-numeric OrderInFile parses as 0, so every numbered item of the same file then
            // counts as later and is shifted down.
            int.TryParse(charData.OrderInFile, out var locOrderInFileRemovable);

            foreach (classCharacteristicData data in this)
            {
                if (data.CmdCounter != 0)
                {
                    int.TryParse(data.OrderInFile, out var locOrderInFile);

                    // Example: a file "2" with orders 1, 2, 3 has order 2 removed, and 3 becomes 2
                    // before the base removal. Items with CmdCounter 0 are left unchanged.
                    if ((String.CompareOrdinal(data.FileNumber, fileNumber) == 0) && (locOrderInFile > locOrderInFileRemovable))
                    {
                        short locNewVal = Convert.ToInt16(data.OrderInFile);
                        --locNewVal;

                        data.OrderInFile = locNewVal.ToString("D");
                    }
                }
            }

            return base.Remove(charData);
        }

        /// <summary>
        /// Rebuilds the list grouped by file "1".."n", n the highest file number, and, within each
        /// file, by OrderInFile 1..count. Items in no such file (the leading item, "ALL", "NONE")
        /// come first, in their order.
        /// </summary>
        public void SortAllItems()
        {
            ArrayList locColArray = new ArrayList();
            CollectionCharacteristicsData locColCharData;

            // if no file is in the collection, then return
            if (NumberOfFiles == 0)
                return;

            // File numbers that are not integers, such as "ALL", count as 0. Example: "1", "3" and
            // "ALL" give 3, so files 1..3 are rebuilt and file 2, having no items, yields an empty
            // group. The early return above keeps Max off an empty list, where it throws.
            int locLastFile = GetFileNumberList().Max(fileNumber => int.TryParse(fileNumber, out int number) ? number : 0);
            for (int i = 1; i <= locLastFile; i++)
            {
                locColCharData = new CollectionCharacteristicsData();
                // Assumes each file's OrderInFile values run 1..count, as Insert and Remove keep
                // them, because every j is looked up by exact number.
                int charNumber = GetCharacteristicDataNumber(i);
                for (int j = 1; j <= charNumber; j++)
                {
                    classCharacteristicData weldetroCharData = SearchItem(i.ToString( "D" ), j );
                    locColCharData.Add( weldetroCharData );
                }
                locColArray.Add( locColCharData );
            }
            // Items whose file number is outside 1..n, such as "ALL" or "NONE", are kept ahead of
            // the files, so this Clear drops none of them.
            locColArray.Insert(0, new CollectionCharacteristicsData(this.Where(charData =>
                !locColArray.Cast<CollectionCharacteristicsData>().Any(fileData => fileData.Contains(charData))).ToList()));
            Clear();
            // Groups are re-added with List.Add, so CmdCounter values keep their pre-sort numbers
            // and no longer follow list positions.
            foreach( object local in locColArray)
            {
                locColCharData = (CollectionCharacteristicsData) local;
                foreach ( classCharacteristicData weldetroCharData in locColCharData )
                {
                    Add(weldetroCharData);
                }
            }
        }

        public SubCatalogKeys GetSubCatalogKeys()
        {
            SubCatalogKeys keys = new SubCatalogKeys();
            // An empty collection returns the keys object as newly constructed.
            if (Count == 0)
                return keys;

            // All nine keys come from the first item only, and a null or empty value becomes "".
            keys.K2060 = (String.IsNullOrEmpty(this[0].K2060)) ? "" : (this[0].K2060);
            keys.K2061 = (String.IsNullOrEmpty(this[0].K2061)) ? "" : (this[0].K2061);
            keys.K2062 = (String.IsNullOrEmpty(this[0].K2062)) ? "" : (this[0].K2062);
            keys.K2063 = (String.IsNullOrEmpty(this[0].K2063)) ? "" : (this[0].K2063);
            keys.K2064 = (String.IsNullOrEmpty(this[0].K2064)) ? "" : (this[0].K2064);
            keys.K2065 = (String.IsNullOrEmpty(this[0].K2065)) ? "" : (this[0].K2065);
            keys.K2066 = (String.IsNullOrEmpty(this[0].K2066)) ? "" : (this[0].K2066);
            keys.K2067 = (String.IsNullOrEmpty(this[0].K2067)) ? "" : (this[0].K2067);
            keys.K2068 = (String.IsNullOrEmpty(this[0].K2068)) ? "" : (this[0].K2068);

            return keys;
        }

        #endregion

        #region Inner classes

        /// <summary>
        /// Keys accepted by SortFor, each handled by one case in DimensionValueComparisor.
        /// </summary>
        public enum EnumDimensionValuesSortFor
        {
            PcdId,
            UID
        }
        /// <summary>
        /// Matches the signature of MatchcodeChecken(string).
        /// </summary>
        public  delegate bool MatchcodeCheckenDelegate(string matchcode);

        #endregion
    }
}

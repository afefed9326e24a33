/*
 * Builds a library tree. LibraryBase gives every node a name, and LibraryCategory holds child
 * nodes that may be further categories or items. LibraryItem pairs a LibraryFileHeader, which
 * describes the entry by type, type name, image bytes, size, file name and category, with the Item
 * it stores.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using System;


namespace BlueFire.Core.Data.Library
{
    [Serializable]
    public abstract class LibraryBase
    {
        public string Name { get; set; }
    }
    [Serializable]
    public class LibraryCategory : LibraryBase
    {

        #region Optional Elements
        /// <summary>
        /// Not created by the constructor, so it stays null until a list is assigned.
        /// </summary>
        public List<LibraryBase> Children { get; set; }

        #endregion

        #region Ctor

        public LibraryCategory()
        {


        }

        #endregion

    }
    [Serializable]
    public class LibraryFileHeader
    {
        #region Ctor

        public LibraryFileHeader()
        {

        }

        #endregion

        #region Optional Elements

        /// <summary>
        /// Points back to the category that holds the entry.
        /// </summary>
        public LibraryCategory Category { get; set; }


        #endregion
        public DataType Type { get; set; }

        public string TypeName { get; set; }

        public byte[] Image { get; set; }

        public double Size { get; set; }

        public string FileName { get; set; }

        public string Name { get; set; }
    }
    [Serializable]
    public class LibraryItem : LibraryBase
    {
        #region Ctor

        public LibraryItem()
        {
        }

        #endregion



        #region Optional Elements

        public LibraryFileHeader Header { get; set; }

        /// <summary>
        /// The stored object itself, while Header only describes it.
        /// </summary>
        public Item Item { get; set; }

        #endregion
    }
}

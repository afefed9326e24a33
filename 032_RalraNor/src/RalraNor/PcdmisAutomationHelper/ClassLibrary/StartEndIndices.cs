using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    #region StartEndIndices Start Index, end index used by Array Indices
    /// <summary>
    /// One start/end pair of an ARRAY_INDEX command. There is no check that start is at most end.
    /// </summary>
    public class StartEndIndices
    {
        /// <summary>
        /// StartIndex used by Array Indices
        /// </summary>
        public int StartIndex { get; set; }

        /// <summary>
        /// EndIndex used by Array Indices
        /// </summary>
        public int EndIndex { get; set; }

        /// <summary>
        /// Default Constructor
        /// </summary>
        public StartEndIndices() { }

        /// <summary>
        /// Constructor
        /// </summary>
        public StartEndIndices(int inStartIndex, int inEndIndex)
        {
            StartIndex = inStartIndex;
            EndIndex = inEndIndex;
        }
    }
    #endregion

    #region Indices and functions (CompareTo and Clone)
    /// <summary>
    /// Order matters: two lists holding the same pairs in a different order are not equal. The
    /// result is only ever 0 or -1, so it cannot be used to sort.
    /// </summary>
    public class Indices : List<StartEndIndices>, IComparable, ICloneable
    {

        /// <summary>
        /// Function to compare this element versus another one provided.
        /// </summary>
        /// <param name="obj">Unknown object to be compared.</param>
        /// <returns>0 if the element is similar to the one provided.</returns>
        public int CompareTo(object obj)
        {
            if (!(obj is Indices))
                return -1;
            else
            {
                Indices input = obj as Indices;
                if (Count != input.Count) return -1;

                for (int i = 0; i < input.Count; i++)
                {
                    if (this[i].StartIndex != input[i].StartIndex || this[i].EndIndex != input[i].EndIndex)
                        return -1;
                }
            }
            return 0;
        }

        public object Clone()
        {
            // Deep copy: each pair is a new StartEndIndices, so changing one in the copy does not
            // affect the source.
            Indices cpy = new Indices();
            foreach (StartEndIndices startEndIndex in this)
            {
                StartEndIndices tmpStartEndIndex = new StartEndIndices() { StartIndex = startEndIndex.StartIndex, EndIndex = startEndIndex.EndIndex };
                cpy.Add(tmpStartEndIndex);
            }
            return cpy;
        }
    }
    #endregion
}

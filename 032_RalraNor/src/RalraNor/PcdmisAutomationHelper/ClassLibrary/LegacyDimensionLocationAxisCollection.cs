using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{

    /// <summary>
    /// Collection of Dimension Location Axes.
    /// </summary>
    public class LegacyDimensionLocationAxisCollection : List<LegacyDimensionLocationAxisInfo>, IComparable, ICloneable
    {
        #region IComparable Interface

        /// <summary>
        /// Compares the current instance with another object of the same type.
        /// </summary>
        /// <param name="obj">An object to compare with this instance.</param>
        /// <returns>0 if objects are equal, -1 if they are different.</returns>
        public int CompareTo(object obj)
        {
            if(obj is LegacyDimensionLocationAxisCollection)
            {
                LegacyDimensionLocationAxisCollection axisCollection = obj as LegacyDimensionLocationAxisCollection;

                // Collections of different length are always unequal; otherwise items are compared
                // pairwise at the same index.
                if (this.Count != axisCollection.Count)
                {
                    return -1;
                }
                else
                {
                    for (int i = 0; i < Count; i++)
                    {
                        if (this[i].CompareTo(axisCollection[i]) != 0)
                        {
                            return -1;
                        }
                    }
                    return 0;
                }
            }
            else
            {
                return -1;
            }
        }

        #endregion
        #region ICloneable Interface

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        public object Clone()
        {
            // Each axis is cloned, so changes to the copy's axes never reach the source.
            LegacyDimensionLocationAxisCollection newAxis = new LegacyDimensionLocationAxisCollection();
            for (int i = 0; i < Count; i++)
            {
                newAxis.Add((LegacyDimensionLocationAxisInfo)this[i].Clone());
            }
            return newAxis;
        }
        #endregion
    }
}

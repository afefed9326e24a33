using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Alignments
{
    /// <summary>
    /// IsChecked defaults to true, so a new item takes part in the calculation until it is
    /// unchecked.
    /// </summary>
    [Serializable]
    public class CompensationItem : Item
    {
        #region Properties

        /// <summary>
        /// The reflector to move during the compensation
        /// </summary>
        public BfKey Reflector { get; set; }

        /// <summary>
        /// Reference for the point that was measured (from the metrology system) where the reflector was positioned during the alignment
        /// </summary>
        public BfKey MeasuredPoint { get; set; }

        /// <summary>
        /// Specify whether this compensation should part of the calculation
        /// </summary>
        public bool IsChecked { get; set; } = true;

        #endregion
    }
}

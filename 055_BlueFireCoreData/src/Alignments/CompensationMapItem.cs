using System;
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Alignments
{
    /// <summary>
    /// Unlike CompensationItem, IsChecked here defaults to false, so a new map item is left out
    /// until it is checked.
    /// </summary>
    [Serializable]
    public class CompensationMapItem : Item
    {
        #region Properties

        /// <summary>
        /// Reference to the nominal Reflector in the CAD/Model
        /// </summary>
        public BfKey LinkedNominal { get; set; }
        
        /// <summary>
        /// Reference to the measured tracker during the build process
        /// </summary>
        public BfKey Reflector { get; set; }

        /// <summary>
        /// Specify whether this map should part of the calculation
        /// </summary>
        public bool IsChecked { get; set; }

        #endregion
    }
}

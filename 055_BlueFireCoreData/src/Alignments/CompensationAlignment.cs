/*
 * Extends a best-fit alignment with a joint set for the compensation position and a map of
 * compensation items, the map starting empty rather than null.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using BlueFire.Core.Data.Interfaces;
using BlueFire.Core.Data.Primitives;

namespace BlueFire.Core.Data.Alignments
{
    [Serializable]
    public class CompensationAlignment : BestFitAlignment
    {
        #region Properties

        public JointSet CompensationPosition { get; set; }

        public List<CompensationMapItem> CompensationMap { get; set; } = new List<CompensationMapItem>();

        #endregion
    }
}

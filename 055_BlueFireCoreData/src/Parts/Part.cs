/*
 * A physical item for a part with a number, a description and a feature list that starts empty; it
 * also opts into the planning, snapping and visual interfaces.
 */
using System;
using System.Collections.Generic;
using BlueFire.Core.Data.Interfaces;

namespace BlueFire.Core.Data.Parts
{
    [Serializable]
    public class Part : PhysicalItem, IRelevantForPlanning, ISnapable, IVisual
    {
        public string PartNumber { get; set; }
        public string Description { get; set; }
        public List<Item> Features { get; set; } = new List<Item>();
    }
}

/*
 * An element of a kinematic chain: a link holds an offset to the next frame, a working and an
 * original offset, an optional joint and its child items, and it exposes the offset's nominal
 * transform.
 */
using System;
using System.Collections.Generic;
using BlueFire.Core.Data.Modelling.Components.Offsets;
using BlueFire.Core.Data.Modelling.Joints;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Modelling.Components
{
    [Serializable]
    public class Link : PhysicalItem
    {
        /// <summary>
        /// This falls back to identity when Offset is null, so a link without an offset adds no
        /// displacement; it is computed, so JSON skips it.
        /// </summary>
        [JsonIgnore]
        public Transform NominalToNext => Offset?.NominalTransform ?? Transform.Identity;
        public Offset Offset { get; set; }
        public Offset OriginalOffset { get; set; }
        public Joint Joint { get; set; }
        /// <summary>
        /// This starts as an empty list, so adding children works without setup unless it is
        /// replaced with null.
        /// </summary>
        public List<Item> Children { get; set; } = new List<Item>();
        public bool IsDefaultGraphics { get; set; } = true;
        public override string ToString()
        {
            return GetType().Name + $" '{Name}'";
        }
    }
}

/*
 * A link subtype that also stores a tool key.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Modelling.Components
{
    [Serializable]
    public class Flange : Link
    {
        public BfKey Tool { get; set; }
    }
}

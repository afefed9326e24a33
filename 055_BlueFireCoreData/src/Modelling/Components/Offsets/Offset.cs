/*
 * An abstract item whose subclasses each supply a nominal transform, which Link reads through
 * NominalToNext.
 */
using System;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Components.Offsets
{
    [Serializable]
    public abstract class Offset : Item
    {
        public abstract Transform NominalTransform
        {
            get;
        }
    }
}

/*
 * Alignment defined by reference to a single frame, held as a key.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using BlueFire.Core.Data.Interfaces;

namespace BlueFire.Core.Data.Alignments
{
    [Serializable]
    public class FrameAlignment : Alignment
    {
        public BfKey Frame { get; set; }
    }
}

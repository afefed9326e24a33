/*
 * Render styles with fixed explicit values, so stored numbers keep their meaning even if entries
 * are reordered.
 */
using MessagePack;
using System;
using ProtoBuf;

namespace BlueFire.Core.Data
{
    [Serializable]
    [ProtoContract]
    public enum VisibilityStyle
    {
        SolidLine = 0,
        SolidEdgeLine = 1,
        SolidEdge = 2,
        EdgeLine = 3,
        Edge = 4,
        Line = 5,
        Shaded = 6,
        None = 7,
    }
}

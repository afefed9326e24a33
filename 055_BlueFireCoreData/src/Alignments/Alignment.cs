/*
 * Empty base for alignment kinds, serializable by both .NET and protobuf.
 */
using System;
using ProtoBuf;

namespace BlueFire.Core.Data.Alignments
{
    [Serializable]
    [ProtoContract]
    public class Alignment : Item
    {
    }
}

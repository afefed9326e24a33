/*
 * Wraps one serialized collision item as an opaque MessagePack byte array keyed by its Guid.
 */
using MessagePack;
using System;

namespace LanreFen.BlueFire.Core.Collisions
{
    [MessagePackObject]
    public class CollisionStructureStorageItemDto
    {
        [Key(0)]
        public Guid ItemId { get; set; }

        [Key(1)]
        public byte[] Data { get; set; }
    }
}

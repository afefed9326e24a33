/*
 * Names one voxel cell by three long indices that stay fixed after construction. Equal indices
 * give equal keys and equal hashes, which keeps hashed lookups consistent. IsWithinBounds checks
 * the cell against a box of cells.
 */
using System;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math.Voxelization
{
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public class VoxelKey
    {
        [JsonPropertyAttribute] private readonly long _xIdx;
        [JsonPropertyAttribute] private readonly long _yIdx;
        [JsonPropertyAttribute] private readonly long _zIdx;

        /// <summary>
        /// Leaves all three indices at zero.
        /// </summary>
        public VoxelKey()
        {
        }
        public VoxelKey(VoxelKey source)
        {
            _xIdx = source._xIdx;
            _yIdx = source._yIdx;
            _zIdx = source._zIdx;
        }

        public VoxelKey(long x, long y, long z)
        {
            _xIdx = x;
            _yIdx = y;
            _zIdx = z;
        }
        public long XIdx => _xIdx;
        public long YIdx => _yIdx;
        public long ZIdx => _zIdx;

        public override bool Equals(object obj)
        {
            var other = obj as VoxelKey;
            return other != null && (_xIdx == other._xIdx && _yIdx == other._yIdx && _zIdx == other._zIdx);
        }

        /// <summary>
        /// Worked example: indices (1, 2, 3) give 1 &lt;&lt; 11 = 2048, then 2048 ^ 2 = 2050, then
        /// 2050 &lt;&lt; 11 = 4198400, then ^ 3 = 4198403, cast to int.
        /// </summary>
        public override int GetHashCode()
        {
            // combine the indices by shifting and xor-ing them
            return (int) ((_xIdx << 11 ^ _yIdx) << 11  ^ _zIdx) ;
        }

        /// <summary>
        /// Both ends are inclusive on each axis, so a key equal to minKey or maxKey counts as
        /// inside. If any min index exceeds its max, the result is false.
        /// </summary>
        public bool IsWithinBounds(VoxelKey minKey, VoxelKey maxKey)
        {
            return minKey._xIdx <= _xIdx && _xIdx <= maxKey._xIdx
                && minKey._yIdx <= _yIdx && _yIdx <= maxKey._yIdx
                && minKey._zIdx <= _zIdx && _zIdx <= maxKey._zIdx;
        }
    }
}

/*
 * Collects the voxel objects held by one voxel cell, which is named by the key given at
 * construction; callers read the objects only through copies.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math.Voxelization
{
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public class Voxel<T> where T : IVoxelObject
    {
        [JsonPropertyAttribute] private readonly List<T> _objects = new List<T>();

        public Voxel(VoxelKey key)
        {
            Key = key;
        }

        public bool HasObjects => _objects.Count > 0;

        /// <summary>
        /// ToList builds a fresh list on each read, so changes to the returned list never reach
        /// this voxel.
        /// </summary>
        public List<T> Objects => _objects.ToList();

        [JsonPropertyAttribute] internal VoxelKey Key { get; }

        public void Add(T obj)
        {
            _objects.Add(obj);
        }

        /// <summary>
        /// List.Remove drops only the first equal entry and does nothing if none is found.
        /// </summary>
        public void Remove(T obj)
        {
            _objects.Remove(obj);
        }
    }
}

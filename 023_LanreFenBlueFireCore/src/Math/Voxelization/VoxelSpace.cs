using System.Collections.Generic;
using Newtonsoft.Json;
using System;
namespace LanreFen.BlueFire.Core.Math.Voxelization;


/// <summary>
/// Groups objects into cubes of edge _voxelSize, keyed by integer cell indices, so that nearby
/// objects can be found without scanning every object.
/// </summary>
[Serializable]
[JsonObject(MemberSerialization.OptIn)]
public class VoxelSpace<T> where T : IVoxelObject
{
    /// <summary>
    /// Edge length of one cube, in the same units as the object coordinates. It must be non-zero:
    /// the cell index divides by it.
    /// </summary>
    [JsonProperty]
    private readonly double _voxelSize;
    
    /// <summary>
    /// Only cells that hold objects get an entry. Remove drops a cell once it is empty.
    /// </summary>
    [JsonProperty]
    private readonly Dictionary<VoxelKey, Voxel<T>> _voxels = new();

    public VoxelSpace(double voxelSize)
    {
        _voxelSize = voxelSize;
    }

    /// <summary>
    /// Returns the cell index along one axis. For example, with size 10, a value of 25 gives 2 and
    /// -5 gives -1.
    /// </summary>
    private long VoxelIndexFromValue(double value)
    {
        //we cast it with flooring so we correctly get voxel's for negative spaces too
        var final = (long)(value / _voxelSize);
        // A cast to long truncates toward zero, which would put both -5 and 5 into cell 0.
        // Subtracting one for negative values that are not exact multiples gives the floor
        // instead. Exact multiples such as -10 stay at -1.
        if(value < 0 && final != value / _voxelSize)
            final -= 1;
        return final;
    }

    /// <summary>
    /// An object's cell depends on its current X, Y and Z. If an object moves after Add, Remove
    /// computes a different key and will not find it.
    /// </summary>
    private VoxelKey GetKey(IVoxelObject voxelObj)
    {
        return new VoxelKey(VoxelIndexFromValue(voxelObj.X),
            VoxelIndexFromValue(voxelObj.Y),
            VoxelIndexFromValue(voxelObj.Z));
    }

    /// <summary>
    /// Adding the same object twice stores it twice, once per call, in the same cell.
    /// </summary>
    public void Add(T obj)
    {
        var key = GetKey(obj);
        if (!_voxels.TryGetValue(key, out var vox))
        {
            vox = new Voxel<T>(key);
            _voxels.Add(key, vox);
        }

        vox.Add(obj);
    }

    /// <summary>
    /// Does nothing when the object's cell does not exist.
    /// </summary>
    public void Remove(T obj)
    {
        var key = GetKey(obj);
        if (!_voxels.TryGetValue(key, out var vox))
        {
            return;
        }

        vox.Remove(obj);
        
        //if voxel could potentially dissapear, remove it
        if (!vox.HasObjects)
        {
            _voxels.Remove(key);
        }
    }

    public void Clear()
    {
        _voxels.Clear();
    }

    /// <summary>
    /// Scans the 3x3x3 block of 27 cells around the point's cell. This covers every object within
    /// one cell size of the point, plus some that are farther away. Results are not sorted by
    /// distance and may include the query object itself.
    /// </summary>
    public List<T> GetObjectsInVoxelAndNeighbors(IVoxelObject point)
    {
        var key = GetKey(point);
        var results = new List<T>();
        for (var xIter = -1; xIter <= 1; xIter++)
        {
            for (var yIter = -1; yIter <= 1; yIter++)
            {
                for (var zIter = -1; zIter <= 1; zIter++)
                {
                    var nx = key.XIdx + xIter;
                    var ny = key.YIdx + yIter;
                    var nz = key.ZIdx + zIter;
                    var nKey = new VoxelKey(nx, ny, nz);
                    if (_voxels.TryGetValue(nKey, out var voxel) && voxel != null)
                    {
                        var currVoxelObjs = voxel.Objects;
            
                        for (var i = 0; i < currVoxelObjs.Count; i++)
                        {
                            results.Add(currVoxelObjs[i]);
                        }
                    }
                }
            }
        }
        

        return results;
    }
    
    /// <summary>
    /// Retrieve objects within the voxel containing the specified point.
    /// </summary>
    /// <param name="point">The point in space.</param>
    /// <returns>List of objects in the containing voxel.</returns>
    public List<T> GetObjectsInVoxel(IVoxelObject point)
    {
        var key = GetKey(point);
    
        // Try to find the voxel containing the point
        if (_voxels.TryGetValue(key, out var voxel))
        {
            // This is the cell's own list, not a copy. Changing it changes the stored cell.
            return voxel.Objects; // Return objects in the voxel
        }

        // Return an empty list if no voxel contains objects for the point
        return new List<T>();
    }
    
}

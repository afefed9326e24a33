/*
 * Per-project asynchronous store of collision structure DTOs, keyed by Guid. ReadAll returns an
 * IAsyncEnumerable, so callers can consume items as they arrive instead of waiting for the full
 * set. Read, Add and Remove each work on one item.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using LanreFen.BlueFire.Core.Collisions;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ICollisionStructuresStorage
    {
        IAsyncEnumerable<CollisionStructureStorageItemDto> ReadAll(string projectName);

        Task<CollisionStructureStorageItemDto> Read(string projectName, Guid itemId);

        Task Add(string projectName, CollisionStructureStorageItemDto dto);

        Task Remove(string projectName, Guid itemId);
    }
}

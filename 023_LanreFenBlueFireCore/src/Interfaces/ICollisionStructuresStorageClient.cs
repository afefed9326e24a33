/*
 * Client side of the collision structure store, keyed per project. ReadAll loads every item at
 * once into a dictionary keyed by Guid, and Read's result type allows null. Add takes the Guid
 * separately from the item, unlike the DTO store, where the id is part of the DTO.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using LanreFen.BlueFire.Core.Collisions;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ICollisionStructuresStorageClient
    {
        Task<IDictionary<Guid, CollisionStructureStorageItem>> ReadAll(string projectName);

        Task<CollisionStructureStorageItem?> Read(string projectName, Guid itemId);

        Task Add(string projectName, Guid itemId, CollisionStructureStorageItem item);

        Task Remove(string projectName, Guid itemId);
    }
}

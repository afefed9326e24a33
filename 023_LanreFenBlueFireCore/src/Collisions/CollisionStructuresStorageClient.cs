/*
 * Sends collision items to and from a SignalR proxy of the storage service, turning them into
 * byte-array DTOs on the way out and back into items on the way in. Proxy creation is given to an
 * AsyncLazy, and every method awaits _proxy before making its call. Items are serialized and
 * deserialized through MessagePackUtils with the same boolean flag (true) in both directions, so
 * both ends must agree on that setting.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.RA.Infra.Common;
using LanreFen.RA.Infra.Common.SignalR;
using MessagePack;

namespace LanreFen.BlueFire.Core.Collisions
{
    internal class CollisionStructuresStorageClient : ICollisionStructuresStorageClient
    {
        private readonly AsyncLazy<ICollisionStructuresStorage> _proxy;

        public CollisionStructuresStorageClient(ISignalRClientFactory signalRClientFactory)
        {
            // The factory method is passed as a delegate rather than called here, so the
            // constructor itself does not create a proxy.
            _proxy = new AsyncLazy<ICollisionStructuresStorage>(signalRClientFactory.CreateProxy<ICollisionStructuresStorage>);
        }

        public async Task<IDictionary<Guid, CollisionStructureStorageItem>> ReadAll(string projectName)
        {
            var ret = new Dictionary<Guid, CollisionStructureStorageItem>();

            var proxy = await _proxy;
            await foreach (var dto in proxy.ReadAll(projectName))
            {
                // Dictionary.Add throws ArgumentException if the stream yields the same ItemId
                // twice, so a duplicate fails the whole read instead of overwriting the earlier
                // entry.
                ret.Add(dto.ItemId, MessagePackUtils.Deserialize<CollisionStructureStorageItem>(dto.Data, true));
            }
            return ret;
        }

        public async Task<CollisionStructureStorageItem?> Read(string projectName, Guid itemId)
        {
            var proxy = await _proxy;
            var dto = await proxy.Read(projectName, itemId);
            // A missing item arrives from the proxy as a null DTO and is passed on as a null
            // nullable struct rather than as an exception.
            if (dto == null)
                return null;

            return MessagePackUtils.Deserialize<CollisionStructureStorageItem>(dto.Data, true);
        }

        public async Task Add(string projectName, Guid itemId, CollisionStructureStorageItem item)
        {
            // The item is serialized before the proxy is awaited, so a serialization failure
            // surfaces before any call is sent.
            var dto = new CollisionStructureStorageItemDto
            {
                ItemId = itemId,
                Data = MessagePackUtils.Serialize(item, true)
            };

            var proxy = await _proxy;
            await proxy.Add(projectName, dto);
        }

        public async Task Remove(string projectName, Guid itemId)
        {
            var proxy = await _proxy;
            await proxy.Remove(projectName, itemId);
        }
    }
}

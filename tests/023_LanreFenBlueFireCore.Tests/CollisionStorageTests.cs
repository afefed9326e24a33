/*
 * Runs the collision-structure storage client end to end in one process. Ioc.RegisterTypes fills a
 * minimal container that builds objects by constructor injection. The client then reaches its
 * store through the registered ISignalRClientFactory, whose proxy is an in-memory dictionary keyed
 * by project and item id. Items go in with Add, come back through ReadAll and Read, and disappear
 * with Remove. The test checks that geometry survives the round trip and that only one proxy is
 * created.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using LanreFen.BlueFire.Core.Collisions;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.InversionOfControl;
using LanreFen.BlueFire.Core.Math;
using LanreFen.RA.Infra.Common.SignalR;
using Xunit;

namespace LanreFen.BlueFire.Core.Tests
{
    public class CollisionStorageTests
    {
        // The host's container, as far as Ioc.RegisterTypes needs it: registrations, then constructor injection.
        private class HostContainer : IBlueFireContainer
        {
            /// <summary>
            /// Maps each requested type to the implementation type registered for it.
            /// </summary>
            private readonly Dictionary<Type, Type> _types = new Dictionary<Type, Type>();
            /// <summary>
            /// Registered instances take priority over type mappings and are returned as they are.
            /// </summary>
            private readonly Dictionary<Type, object> _instances = new Dictionary<Type, object>();

            /// <summary>
            /// The lifetime argument is ignored, so every Resolve of a mapped type builds a new
            /// object.
            /// </summary>
            public IBlueFireContainer RegisterType<TFrom, TTo>(TypeLifeTime lifeTime = TypeLifeTime.Transient) where TTo : TFrom
            { _types[typeof(TFrom)] = typeof(TTo); return this; }

            public IBlueFireContainer RegisterInstance<T>(T instance) { _instances[typeof(T)] = instance; return this; }

            public T Resolve<T>() => (T)Resolve(typeof(T));

            private object Resolve(Type t)
            {
                if (_instances.TryGetValue(t, out var o)) return o;
                // The implementation needs exactly one public constructor, or Single throws. A
                // type with neither an instance nor a mapping throws KeyNotFoundException here.
                // Each constructor parameter is resolved recursively through the same two lookups.
                var ctor = _types[t].GetConstructors().Single();
                return ctor.Invoke(ctor.GetParameters().Select(p => Resolve(p.ParameterType)).ToArray());
            }
        }

        // The remote store, in process: what the hub keeps per project.
        private class MemoryStorage : ICollisionStructuresStorage, ISignalRClientFactory
        {
            /// <summary>
            /// The (project, id) key lets the same item id exist in different projects without the
            /// entries colliding.
            /// </summary>
            public readonly ConcurrentDictionary<(string, Guid), CollisionStructureStorageItemDto> Items =
                new ConcurrentDictionary<(string, Guid), CollisionStructureStorageItemDto>();
            /// <summary>
            /// Counts CreateProxy calls so the test can see whether the client reuses its proxy.
            /// </summary>
            public int Proxies;

            /// <summary>
            /// Returns this object cast to T, so T has to be an interface this class implements;
            /// any other T throws InvalidCastException.
            /// </summary>
            public Task<T> CreateProxy<T>() where T : class { Proxies++; return Task.FromResult((T)(object)this); }

            public async IAsyncEnumerable<CollisionStructureStorageItemDto> ReadAll(string projectName)
            {
                foreach (var kv in Items.Where(kv => kv.Key.Item1 == projectName))
                {
                    // Task.Yield makes each item arrive after a real asynchronous step rather than
                    // synchronously.
                    await Task.Yield();
                    yield return kv.Value;
                }
            }

            /// <summary>
            /// A missing key gives a null result, which the client surfaces as a null Read.
            /// </summary>
            public Task<CollisionStructureStorageItemDto> Read(string projectName, Guid itemId) =>
                Task.FromResult(Items.TryGetValue((projectName, itemId), out var dto) ? dto : null);

            /// <summary>
            /// Adding an existing (project, id) pair replaces the stored DTO.
            /// </summary>
            public Task Add(string projectName, CollisionStructureStorageItemDto dto) { Items[(projectName, dto.ItemId)] = dto; return Task.CompletedTask; }

            public Task Remove(string projectName, Guid itemId) { Items.TryRemove((projectName, itemId), out _); return Task.CompletedTask; }
        }

        [Fact]
        public async Task StorageClient_RoundTripsItemsPerProject()
        {
            var storage = new MemoryStorage();
            var container = new HostContainer();
            container.RegisterInstance<ISignalRClientFactory>(storage);
            Ioc.RegisterTypes(container);
            var client = container.Resolve<ICollisionStructuresStorageClient>();

            var a = Guid.NewGuid();
            var b = Guid.NewGuid();
            var item = new CollisionStructureStorageItem
            {
                OctreeRoot = new OctreeNode(1, 2, 3, 7.5f),
                ConvexHullPoints = new[] { new Point3F(1, 2, 3), new Point3F(4, 5, 6) },
                ConvexHullFaceIndices = new[] { 0, 1, 0 }
            };
            await client.Add("cell", a, item);
            await client.Add("cell", b, item);
            // An item in another project, which ReadAll("cell") must not return.
            await client.Add("other", Guid.NewGuid(), item);

            var all = await client.ReadAll("cell");
            Assert.Equal(new[] { a, b }.OrderBy(g => g), all.Keys.OrderBy(g => g));
            // The data has been through the DTO and back, so these checks cover the hull points
            // and the octree node's centre and half extent.
            var read = (await client.Read("cell", a)).Value;
            Assert.Equal(item.ConvexHullPoints, read.ConvexHullPoints);
            Assert.Equal(2f, read.OctreeRoot.Center.Y);
            Assert.Equal(7.5f, read.OctreeRoot.HalfExtend, 3);

            await client.Remove("cell", a);
            Assert.Null(await client.Read("cell", a));
            // All seven storage calls went through one proxy, so the client must create it once
            // and keep it.
            Assert.Equal(1, storage.Proxies);
        }
    }
}

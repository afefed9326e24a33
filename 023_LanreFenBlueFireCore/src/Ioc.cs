/*
 * Registers the unit system and the collision structures storage client with the given container
 * as singletons. Every resolve of either interface then returns one shared instance.
 */
using LanreFen.BlueFire.Core.Collisions;
using LanreFen.BlueFire.Core.InversionOfControl;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.Units;

namespace LanreFen.BlueFire.Core
{
    public static class Ioc
    {
        public static void RegisterTypes(IBlueFireContainer container)
        {
            container
                .RegisterType<IUnitSystem, UnitSystem>(TypeLifeTime.Singleton)
                .RegisterType<ICollisionStructuresStorageClient, CollisionStructuresStorageClient>(TypeLifeTime.Singleton);
        }
    }
}

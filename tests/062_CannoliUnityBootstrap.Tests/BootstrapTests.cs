/*
 * These tests check how the bootstrap fills a Unity container from types marked with the Unity
 * attribute. They cover which interfaces get mapped and with what lifetime, how singletons are
 * reset with or without the protected ones, how one registration is removed, and which class is
 * chosen when RegisterUnityTypes gets a list in a given order. Scanned builds a fresh container
 * from this test assembly's file, so each test starts from its own registrations.
 */
using System.Linq;
using Cannoli.UnityBootstrap;
using Microsoft.Practices.Unity;
using Xunit;

[Unity(Type = UnityType.Interface)]
public interface IClock { }
public class Clock : IClock { }

[Unity(Type = UnityType.Interface, Lifetime = UnityLifetime.Transient)]
public interface IStamp { }
public class Stamp : IStamp { }

[Unity]
public class Cache { }

[Unity(UnityBehavior.AutoRegisterProtected)]
public class ProtectedCache { }

[Unity(UnityBehavior.Ignored)]
public interface IIgnored { }
public class Ignored : IIgnored { }

public class BootstrapTests
{
    private static UnityContainer Scanned()
    {
        var container = new UnityContainer();
        // i_ScanList holds assembly file paths; here it is only the file this test class was
        // loaded from.
        Bootstrap.AutoRegister(container, i_ScanList: new[] { typeof(BootstrapTests).Assembly.Location });
        return container;
    }

    [Fact]
    public void AutoRegisterMapsMarkedInterfacesAndClassesWithTheirLifetimes()
    {
        var container = Scanned();

        Assert.IsType<Clock>(container.Resolve<IClock>());
        Assert.Same(container.Resolve<IClock>(), container.Resolve<IClock>());
        Assert.NotSame(container.Resolve<IStamp>(), container.Resolve<IStamp>());
        Assert.Same(container.Resolve<Cache>(), container.Resolve<Cache>());
        // A null name asks about the default, unnamed registration.
        Assert.False(container.IsRegistered(typeof(IIgnored), null));
    }

    [Fact]
    public void ReinitializeDropsSingletonsButKeepsProtectedOnes()
    {
        var container = Scanned();
        var cache = container.Resolve<Cache>();
        var kept = container.Resolve<ProtectedCache>();

        Bootstrap.ReinitializeRegisteredSingletons(container);

        Assert.NotSame(cache, container.Resolve<Cache>());
        Assert.Same(kept, container.Resolve<ProtectedCache>());

        // With i_ClearProtected true, the protected singleton is dropped too and the next resolve
        // builds a new one.
        Bootstrap.ReinitializeRegisteredSingletons(container, i_ClearProtected: true);
        Assert.NotSame(kept, container.Resolve<ProtectedCache>());
    }

    [Fact]
    public void RemoveRegistrationResetsOneSingleton()
    {
        var container = Scanned();
        var clock = container.Resolve<IClock>();
        var cache = container.Resolve<Cache>();

        // Only IClock's registration is reset: the next resolve gives a new Clock, while the Cache
        // instance resolved earlier survives.
        Bootstrap.RemoveRegistration(container, false, typeof(IClock));

        Assert.NotSame(clock, container.Resolve<IClock>());
        Assert.Same(cache, container.Resolve<Cache>());
    }

    [Fact]
    public void OnlyTheFirstImplementationOfAnInterfaceIsMapped()
    {
        var container = new UnityContainer();
        // The order matters: Clock comes before OtherClock, so IClock is mapped once, to Clock.
        // Each type is wrapped with the tag "test".
        Bootstrap.RegisterUnityTypes(container, new[] { typeof(IClock), typeof(Clock), typeof(OtherClock) }.Select(i_T => new TypeContainer(i_T, "test")), false);

        Assert.IsType<Clock>(container.Resolve<IClock>());
        Assert.Single(container.Registrations, i_R => i_R.RegisteredType == typeof(IClock));
    }

    [Fact]
    public void AnInterfaceOrAbstractClassMetBeforeTheImplementationIsNotMapped()
    {
        var container = new UnityContainer();
        // ISteppedClock and ClockBase both derive from IClock and come before Clock, yet IClock
        // still resolves to Clock: neither is taken as its implementation.
        Bootstrap.RegisterUnityTypes(container, new[] { typeof(IClock), typeof(ISteppedClock), typeof(ClockBase), typeof(Clock) }.Select(i_T => new TypeContainer(i_T, "test")), false);

        Assert.IsType<Clock>(container.Resolve<IClock>());
    }

    public class OtherClock : IClock { }
    public interface ISteppedClock : IClock { }
    public abstract class ClockBase : IClock { }
}

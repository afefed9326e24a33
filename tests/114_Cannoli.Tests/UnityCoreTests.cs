/*
 * Checks that UnityCore.Initialize builds the container once, publishes it as IoC.Current and
 * ServiceLocator.Current, registers the settings, a logger and Unity-marked types from the scanned
 * assembly as singletons, and that ReinitializeRegisteredSingletons then hands out new instances.
 */
using Cannoli;
using Cannoli.UnityBootstrap;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Logging;
using Cannoli.v5_0.Unity;
using CommonServiceLocator;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

[Unity(Type = UnityType.Interface)]
public interface IGreeter { }
public class Greeter : IGreeter { }

public class UnityCoreTests
{
    [Fact]
    public void InitializeBuildsContainerAndLocatorAndRegistersMarkedTypes()
    {
        var settings = new CoreSettings { ScanList = new[] { typeof(UnityCoreTests).Assembly.Location }, FilePattern = "*.dll" };

        var core = UnityCore.Initialize(settings);

        // A second call returns the first core; its empty settings are ignored.
        Assert.Same(core, UnityCore.Initialize(new CoreSettings()));
        var ioc = Assert.IsType<UnityIoC>(IoC.Current);
        Assert.Same(ioc.Container, ServiceLocator.Current);
        Assert.Same(settings, ServiceLocator.Current.GetInstance<Cannoli.ICoreSettings>());
        Assert.IsType<NLoggerAdapter>(ServiceLocator.Current.GetInstance<ILogger>());
        var greeter = Assert.IsType<Greeter>(ServiceLocator.Current.GetInstance<IGreeter>());
        Assert.Same(greeter, IoC.Current.Container.GetInstance<IGreeter>());

        UnityCore.ReinitializeRegisteredSingletons(ioc.UnityContainer);

        Assert.NotSame(greeter, ServiceLocator.Current.GetInstance<IGreeter>());
    }
}

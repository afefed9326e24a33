/*
 * Builds a temporary lookup database from the preset JSON files, ties the first two sensors to the
 * tactile machine type and all its controllers, records them as mutually exclusive, writes the
 * sensors back and reloads everything. Each test therefore queries a known state. The tests cover
 * the lookup queries, a JSON save and open whose CompareTo results serve as the dirty check, the
 * copy constructors, and whether ViewModelBase reaches the IoC container from its finalizer.
 * Dispose deletes the whole temporary root.
 */
using System;
using System.IO;
using System.Linq;
using EnvironmentConfigurator.Models;
using Xunit;

// MainViewModel holds its WPF main window (a type that does not load under Mono): its jobs are tested through the models
// and lookup tables it runs on, as it calls them.
public class EnvironmentFileTests : IDisposable
{
    /// <summary>
    /// The GUID makes the root unique for each test instance; the database and any saved files live
    /// under it.
    /// </summary>
    private readonly string _root = Path.Combine(Path.GetTempPath(), "108-" + Guid.NewGuid());
    /// <summary>
    /// Reloaded from disk after the edit, so queries see the rewritten sensors file and not the
    /// objects changed in memory.
    /// </summary>
    private readonly EnvJsonDatabases _db;
    private readonly string[] _sensors;

    public EnvironmentFileTests()
    {
        string dbFolder = Directory.CreateDirectory(Path.Combine(_root, "db")).FullName;
        // the preset lookup tables, with the first two sensors fitting the tactile machine, its controllers and each other
        EnvJsonDatabases.createPresetJsonDbFiles(dbFolder);
        var db = new EnvJsonDatabases(dbFolder);
        // The tactile id is the GUID string that controllers and sensors use to refer to the
        // machine type.
        string tactile = db.envMachineTypes.getMachineType(MachineTypeEnum.Tactile).id;
        var controllers = db.envControllers.Controllers.Where(c => c.MachineTypeGuid == tactile).Select(c => c.id).ToList();
        // Relies on the presets holding at least two sensors; indexing sensors[1] below would
        // throw otherwise.
        var sensors = db.envSensors.Sensors.Take(2).ToList();
        foreach (var sensor in sensors)
        {
            sensor.MachineTypeGuids.Add(tactile);
            sensor.ControllerGuids.AddRange(controllers);
        }
        // Only the first sensor records the exclusion, and it refers to the second sensor by name.
        sensors[0].MutuallyExclusiveSensors.Add(sensors[1].Name);
        // Only the sensors file is rewritten; the machine type and controller files stay as the
        // presets left them.
        EnvDBWriter.writeSensorsToJson(Path.Combine(dbFolder, EnvJsonDatabases.SensorsFileName), db.envSensors);
        _db = new EnvJsonDatabases(dbFolder);
        _sensors = sensors.Select(s => s.Name).ToArray();
    }

    public void Dispose() => Directory.Delete(_root, true);

    [Fact]
    public void LookupTablesAnswerTheViewModelsQueries()
    {
        Assert.Equal(new[] { "Tactile", "Stationary - Optive", "Portable", "Stationary - CMM" }, _db.queryMachineTypes());
        Assert.Equal(_sensors, _db.queryWorkingSensorNamesForMachineType("Tactile"));
        Assert.Empty(_db.queryWorkingSensorNamesForMachineType("Portable"));
        // The machine type is given in lower case here, and the test expects the lookup to ignore
        // case.
        var all = _db.queryControllerNamesFromMachineType("tactile");
        Assert.NotEmpty(all);
        // Assert.Subset takes the larger set first: every Garrolor-only controller name must also
        // appear among all the tactile controllers.
        Assert.Subset(all.ToHashSet(), _db.queryGarrolorOnlyControllerNamesFromMachineType("Tactile").ToHashSet());
        // The second sensor was given every tactile controller, so the controllers listed for it
        // equal the full list.
        Assert.Equal(all, _db.queryControllerNamesOfMachineTypeFromSensorName("Tactile", _sensors[1], false));

        // sensor exclusion: the check names both sensors
        var exclusive = _db.areMutuallyExclusiveSensorsInclude(_sensors.ToList());
        // The exclusion is found from the first sensor's entry, and both names are reported in
        // Item2.
        Assert.True(exclusive.Item1);
        Assert.Equal(_sensors, exclusive.Item2);
        // A single sensor cannot conflict with another, so the check is false.
        Assert.False(_db.areMutuallyExclusiveSensorsInclude(_sensors.Take(1).ToList()).Item1);
    }

    [Fact]
    public void SavedEnvironmentOpensAsItWasAndChangesMakeItDirty()
    {
        // as SaveFile builds and writes it
        var config = new PcdmisConfiguration { PCDMISSettings = new PCDMISSettings { LowerPcdmisLevel = "As Per License" } };
        string controller = _db.queryControllerNamesFromMachineType("Tactile")[0];
        config.HardwareSettings.Controller = new Controller { DisplayController = controller, DisplayMachineType = "Tactile" };
        // updateItems fills Items from the database for this controller and machine type, which is
        // why the test checks that Items is not empty.
        config.HardwareSettings.Controller.updateItems(controller, "Tactile", _db);
        Assert.NotEmpty(config.HardwareSettings.Controller.Items);
        config.HardwareSettings.Sensor.Items.Add(new SensorItem { Name = _sensors[1] });
        config.PCDMISSettings.DisableFunctionalities.Add("Module");
        string file = Path.Combine(_root, "Cell1.json");
        ConfigurationParser.writePcdmisConfigurationToJson(file, config);

        // as OpenFile reads it and checkIfDirty compares
        var opened = ConfigurationParser.getPcdmisConfiguration(file);
        // The copy made right after opening is the baseline; a CompareTo result of 0 against it
        // means the environment is unchanged.
        var original = new PcdmisConfiguration(opened);
        Assert.Equal(controller, opened.HardwareSettings.Controller.DisplayController);
        Assert.True(opened.HardwareSettings.Sensor.containSensor(_sensors[1]));
        // Only the second sensor was saved, so containSensor finds that one and not the first.
        Assert.False(opened.HardwareSettings.Sensor.containSensor(_sensors[0]));
        Assert.Equal(0, opened.HardwareSettings.Controller.CompareTo(original.HardwareSettings.Controller));
        Assert.Equal(0, opened.HardwareSettings.Sensor.CompareTo(original.HardwareSettings.Sensor));
        Assert.Equal(0, opened.PCDMISSettings.CompareTo(original.PCDMISSettings));

        var selected = new Sensor();
        selected.Items.Add(new SensorItem { Name = _sensors[0] });
        // A sensor set with a different name compares as not equal to the baseline, so it counts
        // as a change.
        Assert.NotEqual(0, selected.CompareTo(original.HardwareSettings.Sensor));
        // The saved list held "Module", so clearing it makes the settings differ from the
        // baseline.
        opened.PCDMISSettings.DisableFunctionalities.Clear();
        Assert.NotEqual(0, opened.PCDMISSettings.CompareTo(original.PCDMISSettings));
        // A missing file gives null rather than an exception.
        Assert.Null(ConfigurationParser.getPcdmisConfiguration(Path.Combine(_root, "missing.json")));
    }

    [Fact]
    public void UnchangedCopyOfAConfigurationComparesEqual()
    {
        var config = new PcdmisConfiguration();
        config.HardwareSettings.Controller = new Controller { DisplayController = "Offline", DisplayMachineType = "Tactile" };
        config.HardwareSettings.Sensor.Items.Add(new SensorItem { Name = _sensors[0] });

        var copy = new PcdmisConfiguration(config);

        Assert.Equal(0, copy.CompareTo(config));
        Assert.Equal(0, copy.HardwareSettings.CompareTo(config.HardwareSettings));
    }

    [Fact]
    public void CopiedControllerKeepsItsInterfaceAndItems()
    {
        var controller = new Controller { DisplayController = "Offline", DisplayMachineType = "Tactile", MSIInterface = "HexMSI" };
        controller.Items = new System.Collections.Generic.List<ControllerItem> { new ControllerItem { Type = "Vision", ControllerName = "Cam" } };

        var copy = new Controller(controller);

        Assert.Equal("HexMSI", copy.MSIInterface);
        var item = Assert.Single(copy.Items);
        Assert.Equal("Vision", item.Type);
        Assert.Equal("Cam", item.ControllerName);
    }

    /// <summary>
    /// An IoC container that counts every instance request and returns a new Mediator for any type.
    /// The count uses Interlocked because the finalizer thread may increment it.
    /// </summary>
    private class CountingIoC : Cannoli.IoC
    {
        public int Resolved;
        private class Locator : CommonServiceLocator.ServiceLocatorImplBase
        {
            public CountingIoC Owner;
            protected override object DoGetInstance(Type i_Type, string i_Key) { System.Threading.Interlocked.Increment(ref Owner.Resolved); return new Cannoli.v5_0.Messaging.Mediator(); }
            protected override System.Collections.Generic.IEnumerable<object> DoGetAllInstances(Type i_Type) => new object[0];
        }
        /// <summary>
        /// Each access creates a new Locator, but all of them share this Owner, so the count
        /// accumulates across accesses.
        /// </summary>
        public override CommonServiceLocator.IServiceLocator Container => new Locator { Owner = this };
        public override void Reset() { }
        public override object EnsureGetInstance(Type i_Type, string i_Name) => Container.GetInstance(i_Type, i_Name);
    }

    [Fact]
    public void A_view_model_left_to_the_collector_does_not_reach_the_container_from_the_finalizer()
    {
        // IoC.Current is global, so the previous container is saved here and restored in finally
        // for the other tests.
        var previous = Cannoli.IoC.Current;
        var ioc = new CountingIoC();
        Cannoli.IoC.Current = ioc;
        try
        {
            // Made on a thread of its own, so no stack keeps it.
            var thread = new System.Threading.Thread(() => new EnvironmentConfigurator.Core.ViewModelBase());
            thread.Start();
            thread.Join();
            // After the thread has ended, nothing refers to the view model; Collect followed by
            // WaitForPendingFinalizers makes its finalizer run before the count is read.
            GC.Collect();
            GC.WaitForPendingFinalizers();

            // The finalizer made no container request.
            Assert.Equal(0, ioc.Resolved);
            new EnvironmentConfigurator.Core.ViewModelBase().Dispose();
            // An explicit Dispose makes exactly one request, so the container is reached only
            // through Dispose.
            Assert.Equal(1, ioc.Resolved);
        }
        finally
        {
            Cannoli.IoC.Current = previous;
        }
    }
}

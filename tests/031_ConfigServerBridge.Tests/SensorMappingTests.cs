using System;
using System.IO;
using System.Linq;
using System.Threading;
using Core;
using EnumTypes;
using StrategyEditorMainView.Views.OptimizeSensorWindow;
using Xunit;

namespace ConfigServerBridge.Tests
{
    /// <summary>The sensor-mapping editor's view model on the example mapping (031_ConfigServerBridge/example).</summary>
    public class SensorMappingTests : IDisposable
    {
        private readonly string _dir;

        public SensorMappingTests()
        {
            _dir = Path.Combine(Path.GetTempPath(), "i19-031-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(_dir);
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Block.mapXML"), Path.Combine(_dir, "Block.mapXML"));
            // As the host starts the editor: SensorMappingFile: names the part program, the mapping lies beside it.
            ArgumentListInfo.SensorMappingFile = "SensorMappingFile:" + Path.Combine(_dir, "Block.prg");
            ArgumentListInfo.Mode = "Mode:0";
            OptimizeSensorWindowViewModel.QuickFeatureSelectionEvent = new PCDLRN.Application().ApplicationEvents;
        }

        public void Dispose()
        {
            Directory.Delete(_dir, true);
        }

        /// <summary>
        /// Looking for the host lists the processes by name; Mono reads a name when it is asked for, so a process that
        /// ends meanwhile throws there (Windows takes the names with the list). Such a look-up is tried again.
        /// </summary>
        private static T Retry<T>(Func<T> f)
        {
            for (int i = 0; ; i++)
            {
                try { return f(); }
                catch (InvalidOperationException) when (i < 20) { }
            }
        }

        /// <summary>
        /// The view model with the mapping beside the part program, as its Load gives it (Load itself hands the list
        /// to WPF's BindingOperations, which Mono lacks): the file read into SensorToFeatureMapping, its sensors and
        /// features listed.
        /// </summary>
        private OptimizeSensorWindowViewModel Loaded()
        {
            var vm = Retry(() => new OptimizeSensorWindowViewModel());
            Pump();
            ConfigServerBridge.OptimizeSensorWindow.SensorMapping.SetFileFullPath(Path.Combine(_dir, "Block.prg"));
            string file = ConfigServerBridge.OptimizeSensorWindow.SensorMapping.GetFileFullPath();
            vm.SensorToFeatureMapping = BaseExtensions.StringExtensions.ToObject<ConfigServerBridge.OptimizeSensorWindow.SensorMapping>(File.ReadAllText(file));
            vm.Sensors = vm.SensorToFeatureMapping.FeatureMapping;
            vm.Features = vm.SensorToFeatureMapping.GetAggregateFeaturesList();
            vm.DisplayedFeatures = new System.Collections.ObjectModel.ObservableCollection<ConfigServerBridge.OptimizeSensorWindow.Feature>(vm.Features);
            vm.AllFeatureCount = vm.Features.Count;
            vm.UpdateOrderedSensorCount();
            Pump();
            return vm;
        }

        /// <summary>
        /// Lets the messages sent so far arrive: with no UI dispatcher (Mono's lacks what Cannoli's needs) the mediator
        /// delivers them on the thread pool.
        /// </summary>
        private static void Pump()
        {
            Thread.Sleep(300);
        }

        [Fact]
        public void MappingLoadsTakesHostSelectionsFiltersDeletesAndSaves()
        {
            var vm = Loaded();
            Assert.Equal(new[] { "CIR1", "PLN1", "CIR2" }, vm.Features.Select(f => f.Name));
            Assert.Equal(SensorTypeEnum.Vision, vm.Features[2].Sensor.Type);
            Assert.Equal(2, vm.OrderedSensorCount);

            // The operator picks a feature in the host: it joins the highest-priority sensor.
            PCDLRN.Host.QuickSelectFeature("SPH1", (int)FeatureTypeEnum.Sphere);
            Assert.Equal("T1A0B0", vm.Features.Single(f => f.Name == "SPH1").Sensor.Name);
            Assert.Equal(4, vm.AllFeatureCount);

            // A type filter switched on shows only its type.
            vm.FeatureTypeFilters.Single(f => f.Type == FeatureTypeEnum.Circle).IsActive = true;
            Pump();
            Assert.Equal(new[] { "CIR1", "CIR2" }, vm.DisplayedFeatures.Select(f => f.Name).OrderBy(n => n));

            // The selected feature is deleted; a sensor applied to a selection moves it.
            vm.Features.Single(f => f.Name == "PLN1").IsSelected = true;
            Pump();
            vm.DeleteFeatures();
            Assert.DoesNotContain(vm.Features, f => f.Name == "PLN1");
            var camera = vm.Features.Single(f => f.Name == "CIR2").Sensor;
            vm.Features.Single(f => f.Name == "SPH1").IsSelected = true;
            Pump();
            vm.ApplySensorCommandToSelectedFeatures(camera);
            Pump();
            Assert.Equal("CAM1", vm.Features.Single(f => f.Name == "SPH1").Sensor.Name);

            // Closing writes the mapping back beside the part program.
            Pump();
            vm.CloseWindow();
            var reread = Loaded();
            Assert.Equal(new[] { "CIR1", "CIR2", "SPH1" }, reread.Features.Select(f => f.Name));
            Assert.Equal("CAM1", reread.Features.Single(f => f.Name == "SPH1").Sensor.Name);
        }

        [Fact]
        public void SensorOrderReordersTheFeatures()
        {
            var vm = Loaded();
            // The order window gets the mapping's sensors (its SetSensors message), moves one and is saved: when it
            // unloads it sends the order back.
            var order = new global::StrategyEditorMainView.Views.OrderSensorsWindow.OrderSensorsWindowViewModel();
            order.SetSensors(vm.OrderedSensors);
            order.MoveSensorDownCommand.Execute(vm.OrderedSensors[0]);
            order.SaveOrder = true;
            order.UnLoad();
            Pump();
            Assert.Equal(new[] { "CIR2", "CIR1", "PLN1" }, vm.Features.Select(f => f.Name));
            vm.CloseWindow();
        }
    }
}

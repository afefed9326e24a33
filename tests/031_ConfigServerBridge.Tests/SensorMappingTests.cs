using System;
using System.IO;
using System.Linq;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Core;
using EnumTypes;
using StrategyEditorMainView.Views.OptimizeSensorWindow;
using Xunit;

namespace ConfigServerBridge.Tests
{
    /// <summary>The sensor-mapping editor's view model on the example mapping (031_ConfigServerBridge/example).</summary>
    public class SensorMappingTests : IDisposable
    {
        private static readonly string[] Messages =
        {
            "HighlightFeature", "HighlightFeatureNoLabel", "SensorComboReset", "StrategiesComboReset",
            "FilterFeaturesByType", "ReorderFeaturesBasedUponOrderedSensor",
        };

        private readonly string _dir;

        public SensorMappingTests()
        {
            _dir = Path.Combine(Path.GetTempPath(), "SensorMappingTests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(_dir);
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Block.mapXML"), Path.Combine(_dir, "Block.mapXML"));
            // As the host starts the editor: SensorMappingFile: names the part program, the mapping lies beside it.
            ArgumentListInfo.SensorMappingFile = "SensorMappingFile:" + Path.Combine(_dir, "Block.prg");
            ArgumentListInfo.Mode = "Mode:0";
            // The host's application events, as InitializeSensorMapping takes them from the running host (the host is
            // found by ProgID, which Mono lacks, so here they are handed in directly).
            OptimizeSensorWindowViewModel.QuickFeatureSelectionEvent = new PCDLRN.Application().ApplicationEvents;
        }

        public void Dispose()
        {
            Directory.Delete(_dir, true);
        }

        /// <summary>
        /// The view model with the mapping beside the part program, as its Load gives it (Load itself hands the list
        /// to WPF's BindingOperations, which Mono lacks). Its constructor registers the messages sent to it; without
        /// a UI dispatcher (Mono's lacks what Cannoli's needs) the mediator would deliver them on the thread pool, in
        /// parallel with the test, so they are unregistered here and their handlers called in turn, as the UI thread
        /// calls them.
        /// </summary>
        private OptimizeSensorWindowViewModel Loaded()
        {
            var vm = new OptimizeSensorWindowViewModel();
            Assert.All(Messages, m => Assert.True(DynamicViewModelBase.Mediator.IsKeyRegistered(m), m));
            DynamicViewModelBase.Mediator.UnRegisterInstance(vm);

            ConfigServerBridge.OptimizeSensorWindow.SensorMapping.SetFileFullPath(Path.Combine(_dir, "Block.prg"));
            string file = ConfigServerBridge.OptimizeSensorWindow.SensorMapping.GetFileFullPath();
            vm.SensorToFeatureMapping = BaseExtensions.StringExtensions.ToObject<ConfigServerBridge.OptimizeSensorWindow.SensorMapping>(File.ReadAllText(file));
            vm.Sensors = vm.SensorToFeatureMapping.FeatureMapping;
            vm.Features = vm.SensorToFeatureMapping.GetAggregateFeaturesList();
            vm.DisplayedFeatures = new System.Collections.ObjectModel.ObservableCollection<ConfigServerBridge.OptimizeSensorWindow.Feature>(vm.Features);
            vm.AllFeatureCount = vm.Features.Count;
            vm.UpdateOrderedSensorCount();
            return vm;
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

            // The search box narrows the list by name (no type filter on: every type); its clear button widens it again.
            vm.SearchFilter = "1";
            Assert.Equal(new[] { "CIR1", "PLN1", "SPH1" }, vm.DisplayedFeatures.Select(f => f.Name).OrderBy(n => n));
            vm.ClearSearchCommand.Execute(null);
            Assert.Equal(4, vm.DisplayedFeatures.Count);

            // A type filter switched on (its FilterFeaturesByType message) shows only its type.
            var circles = vm.FeatureTypeFilters.Single(f => f.Type == FeatureTypeEnum.Circle);
            circles.IsActive = true;
            vm.FilterFeaturesByType(circles);
            Assert.Equal(new[] { "CIR1", "CIR2" }, vm.DisplayedFeatures.Select(f => f.Name).OrderBy(n => n));

            // The selected feature is deleted; a sensor applied to a selection moves it.
            vm.Features.Single(f => f.Name == "PLN1").IsSelected = true;
            vm.DeleteFeatures();
            Assert.DoesNotContain(vm.Features, f => f.Name == "PLN1");
            var camera = vm.Features.Single(f => f.Name == "CIR2").Sensor;
            vm.Features.Single(f => f.Name == "SPH1").IsSelected = true;
            vm.ApplySensorCommandToSelectedFeatures(camera);
            Assert.Equal("CAM1", vm.Features.Single(f => f.Name == "SPH1").Sensor.Name);

            // Closing writes the mapping back beside the part program.
            vm.CloseWindow();
            var reread = Loaded();
            Assert.Equal(new[] { "CIR1", "CIR2", "SPH1" }, reread.Features.Select(f => f.Name));
            Assert.Equal("CAM1", reread.Features.Single(f => f.Name == "SPH1").Sensor.Name);
            Assert.Equal(FeatureTypeEnum.Sphere, reread.Features.Single(f => f.Name == "SPH1").Type);
            reread.CloseWindow();
        }

        [Fact]
        public void SelectingFeaturesOfDifferentSensorsKeepsTheirSensors()
        {
            var vm = Loaded();
            // The operator selects CIR1 (probe) and CIR2 (camera); each row's selection sends SensorComboReset, which
            // the UI thread hands to the view model.
            var reset = typeof(OptimizeSensorWindowViewModel).GetMethod("SensorComboReset",
                System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            foreach (var name in new[] { "CIR1", "CIR2" })
            {
                vm.Features.Single(f => f.Name == name).IsSelected = true;
                reset.Invoke(vm, new object[] { null });
            }

            // The combo shows the default sensor; the features keep their own sensors and strategies.
            Assert.Equal("T1A0B0", vm.SelectedMeasurementSensor.Name);
            Assert.Equal(new[] { "T1A0B0", "CAM1" }, new[] { "CIR1", "CIR2" }.Select(n => vm.Features.Single(f => f.Name == n).Sensor.Name));
            Assert.Equal("TTP_STRATEGY", vm.Features.Single(f => f.Name == "CIR2").StrategyName);
            vm.CloseWindow();
        }

        [Fact]
        public void SensorOrderReordersTheFeatures()
        {
            var vm = Loaded();
            // The order window gets the mapping's sensors (its SetSensors message) and moves one; saved, it sends the
            // order back (ReorderFeaturesBasedUponOrderedSensor).
            var order = new global::StrategyEditorMainView.Views.OrderSensorsWindow.OrderSensorsWindowViewModel();
            DynamicViewModelBase.Mediator.UnRegisterInstance(order);
            order.SetSensors(vm.OrderedSensors);
            order.MoveSensorDownCommand.Execute(vm.OrderedSensors[0]);
            vm.ReorderFeaturesBasedUponOrderedSensor(order.Sensors);
            Assert.Equal(new[] { "CIR2", "CIR1", "PLN1" }, vm.Features.Select(f => f.Name));
            vm.CloseWindow();
        }

        [Fact]
        public void MovingDownWithNoSensorChosenLeavesTheOrder()
        {
            var order = new global::StrategyEditorMainView.Views.OrderSensorsWindow.OrderSensorsWindowViewModel();
            DynamicViewModelBase.Mediator.UnRegisterInstance(order);
            var first = new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("T1A0B0");
            var second = new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("CAM1");
            order.SetSensors(new System.Collections.ObjectModel.ObservableCollection<ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor> { first, second });

            order.MoveSensorDownCommand.Execute(null);
            Assert.Equal(new[] { first, second }, order.Sensors);
        }
    }
}

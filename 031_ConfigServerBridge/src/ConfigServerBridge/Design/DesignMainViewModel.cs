/*
 * Fills the inherited main view model's option lists, strategy collections and selections with
 * default values, in an order where each selection is made only after the collection it picks from
 * has been built.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Collections.ObjectModel;
using CommonResources;
using CommonResources.Properties;
using Models;
using EnumTypes;
using ConfigServerInterface;
using RootWindow.Models;

namespace ConfigServerBridge.Design
{
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel()
        {
            // The indicators are built from an empty strategy list; the feature-type selection
            // further down takes the last of them.
            FeatureTypeIndicators = CreateFeatureTypeIndicators.GetFeatureTypeIndicators(new List<StrategyData>() { }, null, null);
            DisplayParameters = new ObservableCollection<DisplayParameter>();

            GroupNameOptions = OptionsListCreator.CreateGroupOptions();
            _repo = new Services.StrategyRepositoryWrapper(new DisplayRepository(), new Services.InputBoxNameRetriever(), "");
            GetVisibleGroupNameOptions();
            GroupNameOptions.SelectDefaultOption();

            MachineModeOptions = OptionsListCreator.CreateMachineModeOptions();

            SensorOptions = OptionsListCreator.CreateSensorOptions();
            // The sensor selection defaults to the final option in the list.
            SensorOptions.SelectedOption = SensorOptions.Options.Last();

            AvailableStrategies = new ObservableCollection<StrategyData>();
            AvailableProbingPathStrategies = new ObservableCollection<StrategyDataTemplate>();
            GetStrategiesFromServer();

            OnAvailableCommandsChanged(null);

            // Last and First throw on an empty collection, so the strategies must be initialised
            // for the chosen feature type before a strategy is picked from them.
            SelectedFeatureType = FeatureTypeIndicators.Last();
            InitializeStrategies(SelectedFeatureType.Type.Value);
            SelectedStrategy = AvailableStrategies.First();
            // Runs last, because it needs a selected strategy.
            CreateDisplayParameters();
        }
    }
}

namespace ConfigServerBridge
{
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    
    using EnumStrings;
    using EnumTypes;

    using RootWindow.Models;

    using static EnumStrings.FeatureTypeLabels;
    using DefaultsUtils;

internal class CreateFeatureTypeIndicators
    {
        /// <summary>
        /// Get the feature type indicators for the specified probe and machine
        /// </summary>
        /// <param name="probeMachineMode">the probe machine mode</param>
        /// <param name="machineMode">the machine mode</param>
        /// <param name="strategies"> list of strategies to be used for the strategy editor view</param>
        /// <returns>associated feature indicator types</returns>
        public static ObservableCollection<FeatureTypeIndicator> GetFeatureTypeIndicators(List<ConfigServerInterface.StrategyData> strategies, ProbeMachineMode? probeMachineMode, MachineModeEnum? machineMode)
        {
            var featureIndicatorTypes = new ObservableCollection<FeatureTypeIndicator>();

            // Without both modes nothing can be looked up, so an empty collection is returned
            // rather than null.
            if (!probeMachineMode.HasValue || !machineMode.HasValue)
            {
                return featureIndicatorTypes;
            }

            DefaultsHelper defaultsHelper = new DefaultsHelper(strategies, probeMachineMode.Value, machineMode.Value);

            var commandTypes = defaultsHelper.GetCommandTypes();

            // Indicators keep the order in which the defaults helper returns the command types.
            foreach (FeatureTypeEnum commandType in commandTypes)
            {
                featureIndicatorTypes.Add(new FeatureTypeIndicator(commandType));
            }

            // Labels are filled in a second pass; an indicator without a type keeps an empty label
            // instead of null.
            foreach (FeatureTypeIndicator featureTypeIndicator in featureIndicatorTypes)
            {
                string label = "";

                if (featureTypeIndicator.Type != null)
                {
                    // Instance is the FeatureTypeLabels singleton, brought in by the using static
                    // directive.
                    label = Instance.Get((FeatureTypeEnum)featureTypeIndicator.Type);
                }

                featureTypeIndicator.DisplayLabel = label;
            }

            return featureIndicatorTypes;
        }
    }
}

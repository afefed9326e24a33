using ConfigServerBridge.OptimizeSensorWindow;
using EnumStrings;
using EnumTypes;
using RootWindow;
using RootWindow.Models;
using Services;
using System.Collections.ObjectModel;
using System.Windows;

namespace ConfigServerBridge.FeatureDefaultEditorWindow.Design 
{
    /// <summary>
    /// Sample data for the XAML designer only, referenced by d:DataContext, so it never runs at run
    /// time.
    /// </summary>
    public class DesignFeatureDefaultEditorWindowViewModel : FeatureDefaultEditorWindowViewModel
    {
        public DesignFeatureDefaultEditorWindowViewModel() 
        {
            SelectedFeature = new Feature(){Name = "Circle"};
            // Each parameter gets only its Type; every other field of ParameterData is left at its
            // default, which is enough to lay out one row per parameter in the designer.
            DisplayParameters = new ObservableCollection<DisplayParameter>()
            {
                new IntParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.NUM_TACTILE_POINTS}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.MINIMUM_ANGULAR_SPACING}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.LINEAR_DENSITY}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.TOUCH_FORCE}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.END_MEAS}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.ACCELERATION}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.DECELERATION}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.SEARCH_SPEED}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.RETREAT_DISTANCE}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.RETREAT_SPEED}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.SCAN_SPEED}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.ADVANCE_DISTANCE}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.ADVANCE_SPEED}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.OVERTRAVEL}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.TACTIP_CLEARANCE_PLANE}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.INTERMEDIATE_POINT_ROTATION}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.CHECK_DISTANCE}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.PREHIT_DISTANCE})
            };
            // Four sample sensor names so the sensor combo has rows to show in the designer.
            SensorTypes = new ObservableCollection<SensorType>()
            {
                new SensorType(){ Name = "Touch Trigger"}, 
                new SensorType(){ Name = "Analog"}, 
                new SensorType(){ Name = "Vision"}, 
                new SensorType(){ Name = "CMS"}, 
            };
            // Two named strategies so the strategy combo, which shows ProbingPathName, has rows to
            // show in the designer.
            Strategies = new ObservableCollection<Strategy>()
            {
                new Strategy(){ProbingPathName = "Strategy 1"},
                new Strategy(){ProbingPathName = "Strategy 2"},
            };
        }
    }
}

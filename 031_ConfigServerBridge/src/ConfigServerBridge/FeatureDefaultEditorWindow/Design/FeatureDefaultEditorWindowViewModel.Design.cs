/*
 * Gives the feature-default editor's view model fixed sample content: a feature named Circle, a
 * list of parameter rows, four sensor types and two strategies. All of it is assigned once, in the
 * constructor, through the base class's properties.
 */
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
    /// Derives from the editor's own view model, so the window's bindings find the same properties
    /// here.
    /// </summary>
    public class DesignFeatureDefaultEditorWindowViewModel : FeatureDefaultEditorWindowViewModel
    {
        public DesignFeatureDefaultEditorWindowViewModel() 
        {
            // Only Name is set; every other member of the sample feature keeps its default.
            SelectedFeature = new Feature(){Name = "Circle"};
            // Each row wraps a new ParameterData with only its Type set. The first row is an
            // IntParameter for NumTactilePoints, and the other seventeen are DoubleParameters, one
            // per listed type.
            DisplayParameters = new ObservableCollection<DisplayParameter>()
            {
                new IntParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.NumTactilePoints}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.MinimumAngularSpacing}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.LinearDensity}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.TouchForce}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.EndMeas}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.Acceleration}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.DECELERATION}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.SearchSpeed}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.RetreatDistance}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.RetreatSpeed}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.ScanSpeed}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.AdvanceDistance}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.AdvanceSpeed}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.OVERTRAVEL}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.TactipClearancePlane}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.IntermediatePointRotation}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.CheckDistance}),
                new DoubleParameter(new ConfigServerInterface.ParameterData(){Type = ParameterTypeEnum.PrehitDistance})
            };
            // SensorType carries only a Name, so each of these four entries needs nothing else.
            // The names are literal text, not values from the Resources strings used elsewhere.
            SensorTypes = new ObservableCollection<SensorType>()
            {
                new SensorType(){ Name = "Touch Trigger"}, 
                new SensorType(){ Name = "Analog"}, 
                new SensorType(){ Name = "Vision"}, 
                new SensorType(){ Name = "CMS"}, 
            };
            // Only ProbingPathName is set on the two strategies. The base constructor assigns no
            // commands, so the inherited command properties stay null on this instance.
            Strategies = new ObservableCollection<Strategy>()
            {
                new Strategy(){ProbingPathName = "Strategy 1"},
                new Strategy(){ProbingPathName = "Strategy 2"},
            };
        }
    }
}

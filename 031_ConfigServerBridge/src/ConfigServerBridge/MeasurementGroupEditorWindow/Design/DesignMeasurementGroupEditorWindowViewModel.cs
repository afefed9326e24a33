/*
 * Supplies fixed sample data for the measurement group editor view model. It does this by
 * subclassing that view model and filling its bound collections in the constructor. Every value
 * goes through the inherited Features, Groups and SelectedGroup setters, which store it with the
 * base class Set call, so the empty Load and UnLoad overrides play no part. This constructor
 * assigns none of the inherited commands, so each one stays null on instances of this class.
 */
namespace ConfigServerBridge.MeasurementGroupEditorWindow.Design
{
    using System.Collections.ObjectModel;
    using OptimizeSensorWindow;

    /// <summary>
    /// Design view model for the MeasurementGroupEditorWindowViewModel class.
    /// </summary>
    public class DesignMeasurementGroupEditorWindowViewModel : MeasurementGroupEditorWindowViewModel
    {
        /// <summary>
        /// Initializes a new instance of the DesignMeasurementGroupEditorWindowViewModel class
        /// </summary>
        public DesignMeasurementGroupEditorWindowViewModel()
        {
            // Twelve features, one for each feature type, listed in alphabetical order by Name.
            // Six are checked and eleven are visible. Each Sensor and Strategy is a new object, so
            // two features that both name "Sensor1" still hold distinct instances and would differ
            // under reference comparison.
            this.Features = new ObservableCollection<Feature>
            {
                new Feature
                {
                    // The first five entries set IsChecked true and the next six set it false, so
                    // both states appear side by side. The last entry, Round Slot, is the one
                    // feature that is checked but hidden, and its sensor and strategy are both
                    // named "Missing".
                    Name = "Angle Point",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                    IsChecked = true,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.AnglePoint
                },
                new Feature
                {
                    Name = "Circle",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor2" },
                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                    IsChecked = true,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.Circle
                },
                new Feature
                {
                    Name = "Cone",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                    Strategy = new Strategy { ProbingPathName = "Strategy3" },
                    IsChecked = true,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.Cone
                },
                new Feature
                {
                    Name = "Corner Point",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor3" },
                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                    IsChecked = true,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.CornerPoint
                },
                new Feature
                {
                    Name = "Cylinder",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                    Strategy = new Strategy { ProbingPathName = "Strategy2" },
                    IsChecked = true,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.Cylinder
                },
                new Feature
                {
                    Name = "Edge Point",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                    IsChecked = false,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.EdgePoint
                },
                new Feature
                {
                    Name = "Ellipse",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor3" },
                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                    IsChecked = false,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.Ellipse
                },
                new Feature
                {
                    Name = "High Point",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                    Strategy = new Strategy { ProbingPathName = "Strategy2" },
                    IsChecked = false,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.HighPoint
                },
                new Feature
                {
                    Name = "Line",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor2" },
                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                    IsChecked = false,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.Line
                },
                new Feature
                {
                    Name = "Notch Slot",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor2" },
                    Strategy = new Strategy { ProbingPathName = "Strategy4" },
                    IsChecked = false,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.NotchSlot
                },
                new Feature
                {
                    Name = "Polygon",
                    Sensor = new MeasurementSensorInfo() { Name = "Sensor3" },
                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                    IsChecked = false,
                    IsVisible = true,
                    Type = EnumTypes.FeatureTypeEnum.Polygon
                },
                new Feature
                {
                    Name = "Round Slot",
                    Sensor = new MeasurementSensorInfo() { Name = "Missing" },
                    Strategy = new Strategy { ProbingPathName = "Missing" },
                    IsChecked = true,
                    IsVisible = false,
                    Type = EnumTypes.FeatureTypeEnum.RoundSlot
                }
            };

            // Three groups, and only the first sets IsDefault. The other two leave that property
            // at whatever initial value MeasurementStrategyGroup gives it.
            this.Groups = new ObservableCollection<MeasurementStrategyGroup>
            {
                new MeasurementStrategyGroup
                {
                    // Each group in this sample carries both a Name and a Description. The
                    // optimize-sensor sample sets only Name.
                    Name = "Group 1",
                    Description = "Description for Group 1",
                    IsDefault = true
                },
                new MeasurementStrategyGroup
                {
                    Name = "Group 2",
                    Description = "Description for Group 2"
                },
                new MeasurementStrategyGroup
                {
                    Name = "Group 3",  
                    Description = "Description for Group 3"    
                }
            };

            // This must run after Groups is assigned, because it indexes that collection. Index 1
            // picks "Group 2", so the selected group is not the default one. A list with fewer
            // than two entries would make this indexer throw ArgumentOutOfRangeException.
            this.SelectedGroup = this.Groups[1];
        }
    }
}

/*
 * Fills the optimize-sensor window view model with fixed sample values by subclassing it and
 * assigning each list it exposes in the constructor. Two flags are set first. Then Features,
 * Groups, Sensors, Strategies and FeatureTypeFilters are each built as a fresh
 * ObservableCollection of literal objects. The only computed values are the filter labels. They
 * come from the same FeatureTypeLabels Instance.Get lookup that CreateFeatureTypeIndicators uses
 * for DisplayLabel, so both places show the same text for a given FeatureTypeEnum. Nothing in the
 * constructor links the lists to one another, and every entry is a separate object.
 */
namespace ConfigServerBridge.OptimizeSensorWindow.Design
{
    using System.Collections.ObjectModel;
    using EnumStrings;
    using EnumTypes;
    using static EnumStrings.FeatureTypeLabels;

    /// <summary>
    /// Design ViewModel instance for OptimizeSensorWindowViewModel class
    /// </summary>
    public class DesignOptimizeSensorWindowViewModel : global::StrategyEditorMainView.Views.OptimizeSensorWindow.OptimizeSensorWindowViewModel
    {
        /// <summary>
        /// Initializes a new instance of the DesignOptimizeSensorWindowViewModel class
        /// </summary>
        public DesignOptimizeSensorWindowViewModel()
        {
            // Both flags are plain assignments made before any collection is built.
            // ShouldOptimizePath is given true, so the sample starts with that option switched on.
            this.ShouldOptimizePath = true;
            // ShowUnassignedOnly is set to false explicitly, so the sample does not depend on
            // whatever initial value the base class gives it.
            this.ShowUnassignedOnly = false;

            // Thirteen features in four blocks by type: three Circle, three CornerPoint, three
            // Plane and four Cylinder. Seven are checked (CIR1 to CIR3, PNT1, PNT2, CYL2 and
            // CYL4), and twelve are visible. CYL4 is the only hidden one, and it is checked. Each
            // Sensor and Strategy is a new object, so entries that share a name such as "Sensor1"
            // still hold distinct instances.
            this.Features = new ObservableCollection<Feature>
                            {
                                new Feature
                                {
                                    // Feature sensors are named without a space, as in "Sensor1",
                                    // while the Sensors list below uses "Sensor 1". Features also
                                    // name Strategy1 to Strategy4, but Strategies holds only
                                    // "Strategy 1" and "Strategy 2". A comparison by Name between
                                    // a feature's sensor or strategy and those lists therefore
                                    // finds no match.
                                    Name = "CIR1",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                                    IsChecked = true,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Circle
                                },
                                new Feature
                                {
                                    Name = "CIR2",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor2" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                                    IsChecked = true,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Circle
                                },
                                new Feature
                                {
                                    Name = "CIR3",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy3" },
                                    IsChecked = true,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Circle
                                },
                                new Feature
                                {
                                    Name = "PNT1",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor3" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                                    IsChecked = true,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.CornerPoint
                                },
                                new Feature
                                {
                                    Name = "PNT2",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy2" },
                                    IsChecked = true,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.CornerPoint
                                },
                                new Feature
                                {
                                    Name = "PNT3",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                                    IsChecked = false,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.CornerPoint
                                },
                                new Feature
                                {
                                    Name = "PLN1",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor3" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                                    IsChecked = false,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Plane
                                },
                                new Feature
                                {
                                    Name = "PLN2",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy2" },
                                    IsChecked = false,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Plane
                                },
                                new Feature
                                {
                                    Name = "PLN3",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor2" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                                    IsChecked = false,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Plane
                                },
                                new Feature
                                {
                                    Name = "CYL1",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor2" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy4" },
                                    IsChecked = false,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Cylinder
                                },
                                new Feature
                                {
                                    Name = "CYL2",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor1" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                                    IsChecked = true,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Cylinder
                                },
                                new Feature
                                {
                                    Name = "CYL3",
                                    Sensor = new MeasurementSensorInfo() { Name = "Sensor3" },
                                    Strategy = new Strategy { ProbingPathName = "Strategy1" },
                                    IsChecked = false,
                                    IsVisible = true,
                                    Type = FeatureTypeEnum.Cylinder
                                },
                                new Feature
                                {
                                    Name = "CYL4",
                                    Sensor = new MeasurementSensorInfo() { Name = "Missing" },
                                    Strategy = new Strategy { ProbingPathName = "Missing" },
                                    IsChecked = true,
                                    IsVisible = false,
                                    Type = FeatureTypeEnum.Cylinder
                                }
                            };

            // Three groups with only Name set, and no Description. Unlike the group editor sample,
            // this constructor selects no group.
            this.Groups = new ObservableCollection<MeasurementStrategyGroup>
                          {
                              new MeasurementStrategyGroup
                              {
                                  // Group 1 is the only entry that sets IsDefault. The other two
                                  // keep the initial value of MeasurementStrategyGroup.
                                  Name = "Group 1",
                                  IsDefault = true
                              },
                              new MeasurementStrategyGroup
                              {
                                  Name = "Group 2"
                              },
                              new MeasurementStrategyGroup
                              {
                                  Name = "Group 3"
                              }
                          };

            // Three sensors named with a space, "Sensor 1" to "Sensor 3". These are new objects,
            // unrelated to the Sensor instances held by the features above.
            this.Sensors = new ObservableCollection<MeasurementSensorInfo>
                           {
                               new MeasurementSensorInfo { Name = "Sensor 1" },
                               new MeasurementSensorInfo { Name = "Sensor 2" },
                               new MeasurementSensorInfo { Name = "Sensor 3" }
                           };

            // Only two strategies are listed, while the features reference four strategy names.
            // Nothing in this list corresponds to Strategy3 or Strategy4.
            this.Strategies = new ObservableCollection<Strategy>
                              {
                                  new Strategy { ProbingPathName = "Strategy 1" },
                                  new Strategy { ProbingPathName = "Strategy 2" }
                              };

            // Four filters, one each for Circle, SurfacePoint, Plane and Cylinder. Only
            // SurfacePoint is active, yet no sample feature has that type. The CornerPoint
            // features have no filter entry at all.
            this.FeatureTypeFilters = new ObservableCollection<FeatureTypeFilter>
                                      {
                                          new FeatureTypeFilter
                                          {
                                              // Label is fetched from Instance.Get using the same
                                              // enum value as Type, so changing the text in
                                              // FeatureTypeLabels changes this label without any
                                              // edit here. If Type is changed without changing the
                                              // Get argument to match, the filter's type and label
                                              // will disagree.
                                              Type = FeatureTypeEnum.Circle, 
                                              IsActive = false, 
                                              Label = Instance.Get(FeatureTypeEnum.Circle)
                                          },
                                          new FeatureTypeFilter
                                          {
                                              Type = FeatureTypeEnum.SurfacePoint,
                                              IsActive = true,
                                              Label = Instance.Get(FeatureTypeEnum.SurfacePoint)
                                          },
                                          new FeatureTypeFilter
                                          {
                                              Type = FeatureTypeEnum.Plane,
                                              IsActive = false,
                                              Label = Instance.Get(FeatureTypeEnum.Plane)
                                          },
                                          new FeatureTypeFilter
                                          {
                                              Type = FeatureTypeEnum.Cylinder,
                                              IsActive = false,
                                              Label = Instance.Get(FeatureTypeEnum.Cylinder)
                                          }
                                      };
        }
    }
}

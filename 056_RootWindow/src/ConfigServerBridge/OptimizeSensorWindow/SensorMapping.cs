/*
 * The root of the sensor mapping XML: a sensors list of plain sensor names, and a mapping list
 * where each sensor carries its type, priority and features. MapSensorsToFeatures rebuilds both
 * lists from a flat feature list, and GetAggregateFeaturesList flattens them back after re-linking
 * every feature to its sensor. The file path and the Open flag are static, so every instance in
 * the process shares them; the path is derived from a part program path by swapping its extension.
 * Default sensor lookup prefers the entry with priority 1 and falls back to the first mapping
 * entry.
 */
using EnumTypes;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Core;
using Models;


namespace ConfigServerBridge.OptimizeSensorWindow
{
    [XmlRoot("sensorMapping")]
    public class SensorMapping : DynamicViewModelBase
    {
        /// <summary>
        /// Process-wide flag; IsOpen also requires ArgumentListInfo.IsSensorMappingEditor() before
        /// it reports true.
        /// </summary>
        [XmlIgnore]
        public static bool Open { get; set; }

        [XmlIgnore]
        public static string SensorMappingFullFile { get; set; }

        [XmlArray("sensors")]
        [XmlArrayItem("sensor_name", typeof(MeasurementSensor))]
        public ObservableCollection<MeasurementSensor> Sensors
        {
            get { return this.Get<ObservableCollection<MeasurementSensor>>(); }
            set { this.Set(value); }
        }

        [XmlArray("mapping")]
        [XmlArrayItem("sensor", typeof(MeasurementSensorInfo))]
        public ObservableCollection<MeasurementSensorInfo> FeatureMapping
        {
            get { return this.Get<ObservableCollection<MeasurementSensorInfo>>(); }
            set { this.Set(value); }
        }

        /// <summary>
        /// Computes the file path from the part program full path (the .mapXML file must be in the same directory as the .prg file).
        /// </summary>
        /// <param name="partProgramNameWithExt"></param>
        public static void SetFileFullPath(string partProgramNameWithExt)
        {
            if (partProgramNameWithExt != null)
            {
                // Path.GetExtension includes the dot, so its length covers the whole suffix.
                // Example: part.prg gives part.mapXML, and a name without an extension gets
                // .mapXML appended. A null argument leaves the previous path untouched.
                string extension = Path.GetExtension(partProgramNameWithExt);
                int partNameLength = partProgramNameWithExt.Length - extension.Length;
                SensorMappingFullFile = partProgramNameWithExt.Substring(0, partNameLength) + ".mapXML";
            }
        }

        public static string GetFileFullPath()
        {
            // A mapping file given through ArgumentListInfo takes priority and is recomputed on
            // every call. Otherwise the last value set is returned, which may still be null.
            if (!string.IsNullOrEmpty(ArgumentListInfo.SensorMappingFile))
            {
                SensorMapping.SetFileFullPath(ArgumentListInfo.SensorMappingFile);
            }
            
            return SensorMappingFullFile;
        }

        /// <summary>
        /// Keeps the mapping entries with their names, types and priorities, and only empties their
        /// feature lists. Sensors, FeatureMapping and every entry's Features must be non-null, or
        /// this throws.
        /// </summary>
        public void ResetMapping()
        {
            this.Sensors.Clear();
            foreach (MeasurementSensorInfo feature in this.FeatureMapping)
            {
                feature.Features.Clear();
            }
        }

        public MeasurementSensor FindSensor(string sensorName)
        {
            if (this.Sensors == null)
            {
                return null;
            }

            return this.Sensors.FirstOrDefault(sensor => sensor.Name == sensorName);
        }

        public void AddSensor(MeasurementSensor sensor)
        {
            if (this.Sensors == null)
            {
                this.Sensors = new ObservableCollection<MeasurementSensor>();
            }
            this.Sensors.Add(sensor);
        }

        private void SetSensorListByFeatures(ObservableCollection<Feature> features)
        {
            if (features == null)
            {
                throw new ArgumentNullException(nameof(features));
            }

            this.ResetMapping();

            foreach (Feature feature in features)
            {
                if (feature != null)
                {
                    MeasurementSensorInfo sensorInfo = feature.Sensor;
                    if (sensorInfo != null)
                    {
                        // Sensors gets one entry per distinct sensor name, even when several
                        // features share that name.
                        MeasurementSensor sensor = this.FindSensor(sensorInfo.Name);
                        if (sensor == null)
                        {
                            sensor = new MeasurementSensor() { Name = sensorInfo.Name };
                            this.AddSensor(sensor);
                        }
                        // The feature is added to the MeasurementSensorInfo it already references,
                        // which also sets feature.Sensor back to that same object.
                        sensorInfo.AddFeature(feature);
                    }
                }
            }
        }

        public void MapSensorsToFeatures(ObservableCollection<Feature> features, ObservableCollection<MeasurementSensor> orderedSensorslist)
        {

            // The order matters. RemoveUnusedSensors relies on the Sensors list built in the first
            // step, and ReorderSensors aligns FeatureMapping only when both lists have the same
            // count.
            this.SetSensorListByFeatures(features);
            this.RemoveUnusedSensors();
            this.ReorderSensors(orderedSensorslist);
        }


        public void UpdateFeaturesSensor()
        {
            if (this.FeatureMapping == null)
            {
                return;
            }

            foreach (MeasurementSensorInfo sensor in this.FeatureMapping)
            {
                sensor.UpdateFeatures();
            }
        }

        private void RemoveUnusedSensors()
        {
            // Materialized with ToList so FeatureMapping is not modified while the query is still
            // reading it. A mapping entry survives only if some feature used a sensor with its
            // name.
            var removableSensors =
                (from sensor in this.FeatureMapping where this.FindSensor(sensor.Name) == null select sensor).ToList();

            foreach (MeasurementSensorInfo sensorToRemove in removableSensors)
            {
                this.FeatureMapping.Remove(sensorToRemove);
            }

        }

        private void ReorderSensors(ObservableCollection<MeasurementSensor> orderedSensorslist)
        {
            if (orderedSensorslist != null)
            {
                // Ajust my sensor order
                int targetIndex = 0;
                // Each sensor named in the ordered list is moved to the next front position.
                // Unknown names are skipped, and unlisted sensors end up after the listed ones.
                // Example: Sensors B,A,C with order A,X,B become A,B,C, and targetIndex ends at 2.
                for (int index = 0; index < orderedSensorslist.Count; index++)
                {
                    var searchedName = orderedSensorslist[index].Name;
                    for (int index2 = 0; index2 < this.Sensors.Count; index2++)
                    {
                        var sensorName = this.Sensors[index2].Name;
                        if (searchedName == sensorName)
                        {
                            if (targetIndex != index2)
                            {
                                this.Sensors.Move(index2, targetIndex);
                            }
                            targetIndex++;
                            break;
                        }
                    }
                }
            }

            // if they not have the same number of sensors
            if (this.FeatureMapping.Count != this.Sensors.Count)
            {
                // With differing counts the mapping order is left as it was.
                return;
            }
            // Ajust the mapping order
            for (int index = 0; index < this.Sensors.Count; index++)
            {
                // Each FeatureMapping entry is moved to the position of the matching name in
                // Sensors, so both lists end up in one order.
                var searchedName = this.Sensors[index].Name;
                for (int index2 = 0; index2 < this.FeatureMapping.Count; index2++)
                {
                    var sensorName = this.FeatureMapping[index2].Name;
                    if (searchedName == sensorName)
                    {
                        if (index != index2)
                        {
                            this.FeatureMapping.Move(index2, index);
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Returns two fixed header comment lines; the second names the root element.
        /// </summary>
        public IEnumerable<string> GetHeaderComments()
        {
            return new[]
            {
                "PC-DMIS XML Output File",
                "sensorMapping"
            };
        }

        public ObservableCollection<Feature> GetAggregateFeaturesList()
        {
            var featuresList = new ObservableCollection<Feature>();
            this.UpdateFeaturesSensor();
            // Features come out grouped by sensor, in FeatureMapping order. FeatureMapping and
            // each entry's Features must be non-null, because SelectMany throws on a null
            // collection.
            var features = this.FeatureMapping.SelectMany(sensorInfo => sensorInfo.Features);
            foreach (var feature in features)
            {
                featuresList.Add(feature);
            }

            return featuresList;
        }

        /// <summary>
        /// Generates a list of available strategies depending on the sensor type & which features are selected on the PC-DMIS UI.
        /// By selected features, I mean features that the user would like to change.
        /// 
        /// In another word, compute the list of available strategies for the common set of features passed as in parameters. 
        /// </summary>
        /// <param name="sensorType"></param>
        /// <param name="type"></param>
        /// <param name="areFeaturesSelectedOfTheSameType"></param>
        /// <param name="mode"></param>
        /// <returns>An ObservableCollection Strategy</returns>
        public ObservableCollection<Strategy> GetAvailableStrategiesListForSensor(
            SensorTypeEnum sensorType, FeatureTypeEnum type, bool areFeaturesSelectedOfTheSameType, ModeTypeEnum mode)
        {
            // Picks one of the two StrategyCreator lists depending on whether all selected
            // features share one type; sensorType, type and mode are passed through unchanged.
            if (areFeaturesSelectedOfTheSameType)
            {
                return StrategyCreator.CreateAvailableConsistentStrategiesListForSensor(sensorType, type, mode);
            }
            return StrategyCreator.CreateAvailableUnconsistentStrategiesListForSensor(sensorType, type, mode);
        }

        public static bool IsOpen()
        {
            if (ArgumentListInfo.IsSensorMappingEditor() && Open)
            {
                return true;
            }
            return false;
        }

        public MeasurementSensorInfo FindHighestPrioritySensor()
        {
            if (this.FeatureMapping == null)
            {
                return null;
            }

            // Only a priority of exactly 1 counts, and the first such entry wins; with no
            // priority-1 entry this returns null even when other priorities exist. Example:
            // priorities 3,1,1 select the second entry.
            return this.FeatureMapping.FirstOrDefault(sensor => sensor.Priority == 1);
        }

        public MeasurementSensorInfo GetDefaultMeasurementSensorInfo()
        {
            var defaultMeasurementSensorInfo = this.FindHighestPrioritySensor();
            //we don't have any default sensor
            if (defaultMeasurementSensorInfo == null && this.FeatureMapping != null && this.FeatureMapping.Count > 0)
            {
                // When no entry has priority 1 the first mapping entry is used; a null or empty
                // FeatureMapping still yields null.
                defaultMeasurementSensorInfo = this.FeatureMapping[0];
            }
            return defaultMeasurementSensorInfo;
        }
    }
}

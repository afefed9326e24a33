/*
 * Records the context of one measurement: which sensor and tool produced it, scan orientation,
 * time, type, batch, compensations and whether it was simulated. The shorter constructor stamps
 * the current time and hands off to the full one, with Simulated defaulting to false in both. The
 * parameterless constructor lets Json.NET build an empty instance and then set the public
 * properties.
 */
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System;

namespace LanreFen.BlueFire.Core.Data
{
    [Serializable]
    public class RealMeasurementsInfo : IMeasurementInfo
    {
        [JsonConstructor()]
        public RealMeasurementsInfo()
        { }

        /// <summary>
        /// DateTime.Now is the machine's local time with Kind Local, not UTC, so times from
        /// machines in different zones are not directly comparable.
        /// </summary>
        public RealMeasurementsInfo(BfKey sensor, 
                                    BfKey tool, 
                                    NormalVector scanOrientation, 
                                    MeasurementType type, 
                                    BfKey batchId, 
                                    CompensationSet compensationTransform,
                                    bool simulated = false)
            : this(sensor, tool, scanOrientation, DateTime.Now, type, batchId, compensationTransform, simulated)
        {
        }

        public RealMeasurementsInfo(BfKey sensor, 
                                    BfKey tool, 
                                    NormalVector scanOrientation, 
                                    DateTime time, 
                                    MeasurementType type, 
                                    BfKey batchId, 
                                    CompensationSet compensationTransform, 
                                    bool simulated = false)
        {
            Sensor = sensor;
            Tool = tool;
            ScanOrientation = scanOrientation;
            Time = time;
            Simulated = simulated;
            Type = type;
            BatchId = batchId;
            Compensations = compensationTransform;
        }

        public DateTime Time { get; set; }

        public bool Simulated { get; set; }

        public BfKey Sensor { get; set; }

        public BfKey Tool { get; set; }

        public NormalVector ScanOrientation { get; set; }

        public MeasurementType Type { get; set; }

        public BfKey BatchId { get; set; }

        /// <summary>
        /// No constructor sets this, so it stays null unless assigned directly or filled by
        /// deserialization.
        /// </summary>
        public BfKey MeasuringCommand { get; set; }

        public CompensationSet Compensations { get; set; }
    }
}

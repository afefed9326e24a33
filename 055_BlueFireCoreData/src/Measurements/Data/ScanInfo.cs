/*
 * Immutable bundle of the identifiers, compensation set and tracker-coordinate flag that go with
 * one scan. Every value is set once in the constructor and can only be read afterwards.
 */
using System;
using LanreFen.BlueFire.Core.Data.Measurements;

namespace BlueFire.Core.Data.Measurements.Data
{
    public class ScanInfo
    {
        /// <summary>
        /// Stores the arguments as given, with no null or empty checks.
        /// </summary>
        public ScanInfo(String copId, Guid scanCommandId, CompensationSet compensationSet, Guid batchId, bool useTrackerCoordinates)
        {
            CopId = copId;
            ScanCommandId = scanCommandId;
            CompensationSet = compensationSet;
            BatchId = batchId;
            UseTrackerCoordinates = useTrackerCoordinates;
        }

        public String CopId { get; }
        public Guid ScanCommandId { get; }
        public CompensationSet CompensationSet { get; }
        public Guid BatchId { get; }
        public bool UseTrackerCoordinates { get; }
    }
}

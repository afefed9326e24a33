/*
 * Metadata for one measurement: its time, whether it was simulated, the BfKey of its sensor, tool,
 * batch and measuring command, its scan orientation, its type and its compensation set. Every
 * member is read-write.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public interface IMeasurementInfo
    {
        DateTime Time { get; set; }
        bool Simulated { get; set; }
        BfKey Sensor { get; set; }
        BfKey Tool { get; set; }
        NormalVector ScanOrientation { get; set; }
        MeasurementType Type { get; set; }
        BfKey BatchId { get; set; }
        BfKey MeasuringCommand { get; set; }
        CompensationSet Compensations { get; set; }
    }
}

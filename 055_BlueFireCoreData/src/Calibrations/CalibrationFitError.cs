/*
 * Calibration fit error carrying a position error vector and an orientation error vector,
 * serialized by protobuf as fields 1 and 2.
 */
using System;
using BlueFire.Core.Data.Fitting;
using LanreFen.BlueFire.Core.Math;
using ProtoBuf;

namespace BlueFire.Core.Data.Calibrations
{
    [Serializable]
    [ProtoContract]
    public class CalibrationFitError : FitError
    {
        [ProtoMember(1)]
        public Vector Error { get; set; }
        [ProtoMember(2)]
        public Vector OrientationError { get; set; }
    }
}

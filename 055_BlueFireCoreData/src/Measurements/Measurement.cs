/*
 * Serializable base for measurement results that carries an info object and a fit error;
 * protobuf-net stores these under tags 1 and 2, and routes PointCloud subtype data through tag 10.
 */
using System;
using BlueFire.Core.Data.Fitting;
using BlueFire.Core.Data.Measurements.Infos;
using BlueFire.Core.Data.Primitives;
using Newtonsoft.Json;
using ProtoBuf;

namespace BlueFire.Core.Data.Measurements
{
    [Serializable]
    [ProtoContract]
    [ProtoInclude(10, typeof(PointCloud))]
    public class Measurement : VisualItem
    {
        [ProtoMember(1)]
        public MeasurementInfo Info { get; set; }

        [ProtoMember(2)]
        public FitError FitError { get; set; }
    }
}

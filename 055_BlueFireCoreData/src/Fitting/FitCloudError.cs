/*
 * FitError subtype that adds no members; protobuf reaches it through FitError's include tags.
 */
using ProtoBuf;
using System;


namespace BlueFire.Core.Data.Fitting
{
    [Serializable]
    [ProtoContract]
    public class FitCloudError : FitError
    {
    }
}

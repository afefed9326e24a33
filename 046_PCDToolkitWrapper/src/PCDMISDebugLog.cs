/*
 * Supplies an IToolkitDebugLog implementation with just a parameterless constructor.
 */
using CytaVik.Toolkit.Log;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

internal class PCDMISDebugLog : IToolkitDebugLog
{
    public PCDMISDebugLog()
    {
    }
};

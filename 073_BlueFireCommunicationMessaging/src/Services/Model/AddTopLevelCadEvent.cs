/*
 * Carries a list of CAD primitives and a CAD name as one immutable service event. The get-only
 * properties marked JsonProperty are filled through the JSON constructor, so JSON names must match
 * its parameter names.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BlueFire.Core.Data.Primitives;

namespace BlueFire.Communication.Messaging.Services.Model
{
    [Serializable]
    public class AddTopLevelCadEvent : ServiceEvent
    {
        [JsonProperty]
        public List<CadPrimitive> Primitives { get; }

        [JsonProperty]
        public string CadName { get; }

        [JsonProperty]
        public string ListNameToAddTo { get; }

        [JsonConstructor]
        public AddTopLevelCadEvent(List<CadPrimitive> primitives, string cadName,
            string listNameToAddTo = null)
        {
            Primitives = primitives;
            CadName = cadName;
            // Null when no target list name is passed, which is the default of the optional
            // parameter.
            ListNameToAddTo = listNameToAddTo;
        }
    }
}

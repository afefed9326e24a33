/*
 * Asks for a load from BfProjectPath, with optional extra parameters that stay null when they are
 * left out.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class BfRequestLoadEvent : ServiceEvent
   {
       [JsonConstructor]
       public BfRequestLoadEvent(string bfProjectPath, Dictionary<string, object> extraParameters = null)
       {
           BfProjectPath = bfProjectPath;
           ExtraParameters = extraParameters;
       }

       public string BfProjectPath { get; set; }
       public Dictionary<string, object> ExtraParameters { get; set; }
       /// <summary>
       /// This is not a constructor parameter, so it can only be set after construction.
       /// </summary>
       public string MetrologyProjectPath { get; set; }
   }
}

/*
 * Reports a selected CAD feature as a Primitive.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Core.Data.Primitives;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.FeatureGeneration
{
    [System.Serializable]
   public class CadFeatureSelectedEvent : ServiceEvent
   {
       /// <summary>
       /// The feature parameter matches the Feature property, so JSON reading binds it here.
       /// </summary>
       [JsonConstructor]
       public CadFeatureSelectedEvent(Primitive feature)
       {
           this.Feature = feature;
       }
       public Primitive Feature { get; set; }
   }
}

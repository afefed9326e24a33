/*
 * Carries two flags, Enable and EnableMachinesOnly, for switching dragging on or off.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Dragging
{
    [System.Serializable]
   public class EnableDragginEvent : ServiceEvent
   {
       /// <summary>
       /// The parameter names match the properties, so JSON reading binds both flags here.
       /// </summary>
       [JsonConstructor]
       public EnableDragginEvent(bool enable, bool enableMachinesOnly)
       {
           Enable = enable;
           EnableMachinesOnly = enableMachinesOnly;
       }

       public bool Enable { get; set; }
       public bool EnableMachinesOnly { get; set; }
   }
}

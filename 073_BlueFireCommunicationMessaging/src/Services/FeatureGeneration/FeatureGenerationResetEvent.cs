/*
 * Data-free event asking feature generation to reset.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.FeatureGeneration
{
    [System.Serializable]
   public class FeatureGenerationResetEvent : ServiceEvent
   {
      public FeatureGenerationResetEvent() {}
   }
}

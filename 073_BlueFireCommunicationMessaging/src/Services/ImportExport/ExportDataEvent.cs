/*
 * Requests export of a point list as a request-response event.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Math;
using BlueFire.Communication.Messaging.Services.RequestResponse;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.ImportExport
{
    [System.Serializable]
   public class ExportDataEvent : RequestResponseEvent
   {
       /// <summary>
       /// Each instance, including one read back from JSON, gets a fresh request id from
       /// Guid.NewGuid.
       /// </summary>
       [JsonConstructor]
       public ExportDataEvent(List<Point> points) : base(Guid.NewGuid())
      {
         Points = points;
      }

      public List<Point> Points { get; }
   }
}

/*
 * Carries imported vertexes; the caller's list is kept behind a get-only property.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Core.Data.Primitives;

namespace BlueFire.Communication.Messaging.Services.ImportExport
{
    [System.Serializable]
   public class VertexesImportEvent : ServiceEvent
   {
      public VertexesImportEvent(List<Vertex> vertexes)
      {
         Vertexes = vertexes;
      }

      public List<Vertex> Vertexes { get; }
   }
}

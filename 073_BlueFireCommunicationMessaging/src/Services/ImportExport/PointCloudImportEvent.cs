/*
 * Carries an imported point cloud; the caller's list is kept behind a get-only property.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Communication.Messaging.Services.ImportExport
{
    [System.Serializable]
   public class PointCloudImportEvent : ServiceEvent
   {
      public PointCloudImportEvent(List<Point> points)
      {
         Points = points;
      }

      public List<Point> Points { get; }
   }
}

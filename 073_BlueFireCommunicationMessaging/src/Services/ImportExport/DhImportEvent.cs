/*
 * Carries an imported DhTable; Table is get-only and set once by the constructor.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Core.Data.Machines.DhTables;

namespace BlueFire.Communication.Messaging.Services.ImportExport
{
    [System.Serializable]
   public class DhImportEvent : ServiceEvent
   {
      public DhImportEvent(DhTable dhTable)
      {
         Table = dhTable;
      }

      public DhTable Table { get; }
   }
}

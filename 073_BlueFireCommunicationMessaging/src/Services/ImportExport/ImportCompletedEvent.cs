/*
 * Reports that importing the named file has completed; the file name is get-only.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.ImportExport
{
    [System.Serializable]
   public class ImportCompletedEvent : ServiceEvent
   {
      public ImportCompletedEvent(string importFile)
      {
         ImportFile = importFile;
      }

      public string ImportFile { get; }
   }
}

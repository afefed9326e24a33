/*
 * Reports that importing the named file has started; it pairs with the completed event.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;


namespace BlueFire.Communication.Messaging.Services.ImportExport
{
    [System.Serializable]
   public class ImportStartedEvent : ServiceEvent
   {
      public ImportStartedEvent(string importFile)
      {
         ImportFile = importFile;
      }

      public string ImportFile { get; }
   }
}

/*
 * Asks for the CAD file named Filename to be imported into the database.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;


namespace BlueFire.Communication.Messaging.Services.Graphics
{
    [System.Serializable]
   public class ImportCadToDBEvent : ServiceEvent
   {
      public ImportCadToDBEvent(string filename)
      {
         Filename = filename;
      }

      public string Filename { get; set;}
   }
}

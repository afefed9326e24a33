/*
 * Announces a new ImportFormat; the value is get-only, set once by the constructor, and it is the
 * event's only data.
 */
using System;
using LanreFen.BlueFire.Core.ImportExport;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.ImportExport
{
    [Serializable]
    public class ImportFormatChangedEvent : ServiceEvent
    {
        public ImportFormatChangedEvent(ImportFormat importFormat)
        {
            ImportFormat = importFormat;
        }

        public ImportFormat ImportFormat { get; }
    }
}

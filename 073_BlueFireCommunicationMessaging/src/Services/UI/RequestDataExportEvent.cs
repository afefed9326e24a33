using BlueFire.Communication.Messaging.Data;
using LanreFen.BlueFire.Core.Data;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// The constructor takes the item list before the file name, but neither value is checked.
    /// </summary>
    public class RequestDataExportEvent : ServiceEvent
    {
        /// <summary>
        /// The caller's list is stored, not copied, so later changes to it show through this event.
        /// </summary>
        public RequestDataExportEvent( List<BfKey> itemsToExportDataFrom, string fileName )
        {
            FileName = fileName;
            ItemsToExportDataFrom = itemsToExportDataFrom;
        }

        /// <summary>
        /// The path and file to export to.
        /// </summary>
        public string FileName { get; set; }

        /// <summary>
        /// The items to export data from.
        /// </summary>
        public List<BfKey> ItemsToExportDataFrom { get; set; }
    }
}

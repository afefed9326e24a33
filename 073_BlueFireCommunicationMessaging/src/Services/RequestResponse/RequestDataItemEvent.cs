/*
 * Request-response event asking for a data item by key, with save-as, auto-save and export flags;
 * the constructor leaves Item null and WantsToSave false.
 */
using BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class RequestDataItemEvent : RequestResponseEvent
  {
    [JsonConstructor]
    public RequestDataItemEvent(BfKey itemId,
                                bool saveAs = false,
                                bool autoSave = false,
                                bool export = false)
        : base(Guid.NewGuid())
    {
      ItemId = itemId;
      SaveAs = saveAs;
      AutoSave = autoSave;
      Export = export;
      WantsToSave = false;
    }

    public BfKey ItemId { get; set; }
    public Item Item { get; set; }

    public bool SaveAs { get; set; }
    public bool WantsToSave { get; set; }
    public bool AutoSave { get; set; }
    public bool Export { get; set; }
  }
}

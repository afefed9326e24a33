/*
 * Request-response event describing a library entry by key, name, category and image bytes; the
 * constructor does not set Item, Type or FileName, which keep their defaults until assigned.
 */
using BlueFire.Core.Data;
using BlueFire.Core.Data.Library;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class RequestLibraryDataItemEvent : RequestResponseEvent
  {
    [JsonConstructor]
    public RequestLibraryDataItemEvent(BfKey itemId, string name, LibraryCategory libraryCategory, byte[] image)
        : base(Guid.NewGuid())
    {
      ItemId = itemId;
      Image = image;
      Category = libraryCategory;
      Name = name;
    }

    public BfKey ItemId { get; set; }
    public Item Item { get; set; }

    /// <summary>
    /// Holds the array reference as passed in, not a copy.
    /// </summary>
    public byte[] Image { get; set; }

    public DataType Type { get; set; }

    public LibraryCategory Category { get; set; }

    public string FileName { get; set; }

    public string Name { get; set; }
  }
}

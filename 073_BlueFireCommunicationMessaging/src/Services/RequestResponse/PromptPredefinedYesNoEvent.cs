/*
 * Request-response event that asks a yes/no question described by a PromptContent, optionally
 * about a named item, and carries the answer back in Yes.
 */
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class PromptPredefinedYesNoEvent : RequestResponseEvent
  {

    public PromptPredefinedYesNoEvent(PromptContent content) : base(Guid.NewGuid())
    {
      Content = content;
    }
    /// <summary>
    /// Uses the supplied id as ResponseId instead of a new Guid, so the caller decides which
    /// exchange this event belongs to.
    /// </summary>
    public PromptPredefinedYesNoEvent(PromptContent content, Guid requestId) : base(requestId)
    {
      Content = content;
    }
    [JsonConstructor]
    public PromptPredefinedYesNoEvent(Guid responseId, bool yes) : base(responseId)
    {
      Yes = yes;
    }

    public string ItemName { get; set; }

    public PromptContent Content { get; set; }

    public BfKey ItemId { get; set; }

    public bool Yes { get; set; }

  }
}

/*
 * Text prompt that asks a yes/no question, always blocking with Info severity, and returns the
 * choice in UserResponse.
 */
using LanreFen.BlueFire.Core.StatusObjects;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class PromptYesNoEvent : PromptEvent
  {
    public PromptYesNoEvent(string text) : base(text, true, Severity.Info)
    {
      Text = text;
    }

    [JsonConstructor]
    public PromptYesNoEvent(Guid responseId, bool userResponse) : base(responseId)
    {
      UserResponse = userResponse;
    }

    public bool UserResponse { get; set; }
  }
}

/*
 * Request-response event asking for a text prompt to be shown, with blocking and severity options.
 */
using LanreFen.BlueFire.Core.StatusObjects;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class PromptEvent : RequestResponseEvent
  {
    /// <summary>
    /// Starts a new exchange with a fresh ResponseId; blocking defaults to true and severity to
    /// Info.
    /// </summary>
    public PromptEvent(string text, bool blocking = true, Severity severity = Severity.Info) 
      : base(Guid.NewGuid())
    {
      Text = text;
      Blocking = blocking;
      Severity = severity;
    }

    /// <summary>
    /// Keeps the incoming ResponseId, so a deserialized reply still matches the waiting request.
    /// </summary>
    [JsonConstructor]
    public PromptEvent(Guid responseId) : base(responseId) { }


    public string Text { get; set; }

    public bool Blocking { get; set; } = true;

    public Severity Severity { get; set; } = Severity.Info;
  }
}

/*
 * Service event announcing a SelectionType, which is set after construction.
 */
namespace BlueFire.Communication.Messaging.Services.Selection
{
  [System.Serializable]

  public class SelectionTypeChangedEvent : ServiceEvent
  {
    public SelectionTypeChangedEvent()
    {
    }

    public SelectionType SelectionType { get; set; }

  }
}

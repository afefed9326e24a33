/*
 * Declares a nested enum whose only member is a sample event value.
 */
namespace TraceFieldView.Core
{
  public class EnumMessages
  {
    public enum Sample
    {
      SampleEvent
    }
  }
}

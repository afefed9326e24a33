/*
 * Holds a nested Sample enum whose only member is SampleEvent.
 */
namespace StatisticsQdasOnView.Core {
    public class EnumMessages {
        public enum Sample {
            SampleEvent
        }
    }
}

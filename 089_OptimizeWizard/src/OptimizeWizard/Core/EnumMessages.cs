/*
 * Nests an enum, Sample, whose single member is SampleEvent.
 */
namespace OptimizeWizard.Core
{
	public class EnumMessages
	{
		public enum Sample
		{
			SampleEvent
		}
	}
}

/*
 * Holds a nested enum with a single sample event value.
 */
namespace ExcelViewer.Core
{
	public class EnumMessages
	{
		public enum Sample
		{
			SampleEvent,
		}
	}
}

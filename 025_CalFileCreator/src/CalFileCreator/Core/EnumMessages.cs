/*
 * Holds the nested Sample enum inside an otherwise empty class.
 */
namespace CalFileCreator.Core
{
    public class EnumMessages
    {
        public EnumMessages()
        {

        }
        public enum Sample
        {

            SampleEvent
        }

    }
}

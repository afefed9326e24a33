/*
 * Empty serializable base class from which the comment, dimension, trace-field and globals command
 * elements derive.
 */
namespace BriveLix.PcdmisDataStructure
{
    [System.SerializableAttribute()]
    public class CommandElement
    {
        public CommandElement()
            : base()
        { }
    }

}

/*
 * Serializable list of CommandElement entries that ExecutionTransaction uses as its ordered
 * command list, holding any mix of element subtypes.
 */
using System.Collections.Generic;

namespace BriveLix.PcdmisDataStructure
{
    [System.SerializableAttribute()]
    public class CommandElements : List<CommandElement>
    {
        public CommandElements()
            : base()
        { }

    }

}

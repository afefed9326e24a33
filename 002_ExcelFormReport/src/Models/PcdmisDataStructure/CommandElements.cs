/*
 * Named list of command elements, giving the serializer a concrete collection type for a
 * transaction's command list.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace ExcelFormReport.Models.PcdmisDataStructure
{
    [System.Serializable]
    public class CommandElements : List<CommandElement>
    {
        public CommandElements()
            :base()
        {
        }
    }
}

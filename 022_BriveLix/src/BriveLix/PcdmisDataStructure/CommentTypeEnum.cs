/*
 * Six comment kinds; XmlSerializer writes the member name, such as YESNO, as the attribute value.
 */
using System.Xml.Serialization;

namespace BriveLix.PcdmisDataStructure
{
    public enum CommentTypeEnum { OPER, REPORT, INPUT, DOCUMENTATION, YESNO, READOUT };
}

/*
 * Extends CommandElement with a comment's type, id, text and input, each stored as an XML
 * attribute, so XmlSerializer reads and writes them there.
 */
using System.Xml.Serialization;
using BriveLix.PcdmisDataStructure;

namespace ExcelFormReport.Models.PcdmisDataStructure
{
    public class CommentCommandElement : CommandElement
    {
        [XmlAttribute()]
        public CommentTypeEnum  CommentType {get; set;}

        [XmlAttribute()]
        public string CommentID { get; set; }

        [XmlAttribute()]
        public string Comment { get; set; }

        [XmlAttribute()]
        public string Input { get; set; }
        
    }


}

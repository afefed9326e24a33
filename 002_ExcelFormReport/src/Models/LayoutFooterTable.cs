/*
 * XML shape of a worksheet's footer-table range: four bounds stored as string attributes, filled
 * and read by ExcelReportLayout.
 */
using System;
using System.Xml.Serialization;

namespace ExcelFormReport.Models
{
    [Serializable]
    public class LayoutFooterTable
    {
        [XmlAttribute]
        public string StartRow { get; set; }
        [XmlAttribute]
        public string EndRow { get; set; }
        [XmlAttribute]
        public string StartColumn { get; set; }
        [XmlAttribute]
        public string EndColumn { get; set; }
    }
}

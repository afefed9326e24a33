/*
 * One worksheet in the layout XML, named by Name and holding header entries, a main data set, any
 * number of data sets written as RepeatableFieldDataSet elements, and a footer table that may be
 * left null.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace ExcelFormReport.Models
{
    [Serializable]
    public class LayoutWorkSheet
    {
        [XmlAttribute]
        public string Name { get; set; }

        [XmlArrayItem("HeaderInfo")]
        public List<LayoutHeaderInfo> Header { get; set; } = new List<LayoutHeaderInfo>();
        
        public LayoutDataSet DataSet { get; set; } = new LayoutDataSet();

        [XmlElement("RepeatableFieldDataSet")]
        public List<LayoutDataSet> MultiRunDataSetList { get; set; } = new List<LayoutDataSet>();

        public LayoutFooterTable FooterTable { get; set; }
    }
}

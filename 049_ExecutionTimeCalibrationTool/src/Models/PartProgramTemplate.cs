/*
 * Holds an ordered list of part-program elements and round-trips it through an XML file with
 * XmlSerializer. The XmlArrayItem attributes tie each child tag under PartProgramElements to one
 * Element subclass. Reading a file therefore rebuilds the right concrete types, and writing tags
 * each item by its runtime type. The file-path constructor reads a file and adopts its list.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;
using System.Xml.Serialization;

namespace ExecutionTimeCalibrationTool.Models
{
    [XmlRoot("PartProgramTemplate")]
    public class PartProgramTemplate
    {
        [XmlArray("PartProgramElements")]
        [XmlArrayItem("Element", Type = typeof(Element), NestingLevel = 0)]
        [XmlArrayItem("RecallAlignment", Type = typeof(RecallAlignment), NestingLevel = 0)]
        [XmlArrayItem("SaveAlignment", Type = typeof(SaveAlignment), NestingLevel = 0)]
        [XmlArrayItem("RetractDistance", Type = typeof(RetractDistance), NestingLevel = 0)]
        [XmlArrayItem("SetScanningParameters", Type = typeof(SetScanningParameters), NestingLevel = 0)]
        [XmlArrayItem("PrehitDistance", Type = typeof(PrehitDistance), NestingLevel = 0)]
        [XmlArrayItem("ShankIJKMove", Type = typeof(ShankIJKMove), NestingLevel = 0)]
        [XmlArrayItem("SetSettingsCommand", Type = typeof(SetSettingsCommand), NestingLevel = 0)]
        public List<Element> PartProgramElements { get; set; }

        /// <summary>
        /// XmlSerializer needs this parameterless constructor, and the empty list lets callers
        /// append elements right away.
        /// </summary>
        public PartProgramTemplate() {
            PartProgramElements = new List<Element>();
        }

        public PartProgramTemplate(string templateFile) {
            // The list object from the freshly read template is taken over by reference, not
            // copied.
            var otherProgram = Deserialize(templateFile);
            this.PartProgramElements = otherProgram.PartProgramElements;
        }

        public void Serialize(string templateFile) {
            using(var strm = new StreamWriter(templateFile)) {
                var serializer = new XmlSerializer(typeof(PartProgramTemplate));
                var ns = new XmlSerializerNamespaces();
                // An empty prefix and namespace pair keeps XmlSerializer from writing the default
                // xsi and xsd namespace declarations on the root tag.
                ns.Add("", "");
                serializer.Serialize(strm, this, ns);
            }
        }

        public static PartProgramTemplate Deserialize(string templateFile) {
            using(var strm = new StreamReader(templateFile)) {
                var serializer = new XmlSerializer(typeof(PartProgramTemplate));
                return serializer.Deserialize(strm) as PartProgramTemplate;
            }
        }
    }
}

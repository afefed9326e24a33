/*
 * Holds one run record as XML: a timestamp, mode and routine attributes, a part-data element and
 * an ordered list of mixed command elements, and reads or writes that record to a file. After
 * loading with XmlDeserializeQdasData, recalculateTolerancesOfAxisForTpDimension spreads a
 * true-position or datum-frame tolerance onto the matching X, Y and Z rows. getTraceFieldValue
 * looks up trace fields by name. Both helpers iterate CommandDataList directly, so it must be
 * non-null before either is called, or foreach throws NullReferenceException.
 */
using System;
using System.IO;
using System.Xml.Serialization;


namespace BriveLix.PcdmisDataStructure
{
    [SerializableAttribute()]
    public class ExecutionTransaction
    {
        [XmlIgnore()]
        public DateTime Datetime { get; set; }

        /// <summary>
        /// Stored as a decimal count of 100-nanosecond FILETIME intervals. ToFileTime treats
        /// Datetime as local time and converts it to UTC, and FromFileTime converts back to local.
        /// A null attribute converts to 0. Non-numeric text makes Convert.ToInt64 throw a
        /// FormatException.
        /// </summary>
        [XmlAttribute("DateTime")]
        public string XMLDateTime
        {
            get
            {
                return this.Datetime.ToFileTime().ToString();
            }
            set
            {
                long dateTicks = Convert.ToInt64(value);
                this.Datetime = DateTime.FromFileTime(dateTicks);
            }
        }
        
        [XmlAttribute("ExecutionMode")]
        public string XMLExecutionMode { get; set; }

        [XmlAttribute("MiniRoutine")]
        public string XMLMiniRoutine { get; set; }

        [XmlElement()]
        public PartDataElement PartData { get; set; }

        /// <summary>
        /// Each command is written as a sibling element whose name is chosen by its runtime
        /// subtype, and the list order is kept on both write and read.
        /// </summary>
        [XmlElement(ElementName= "TraceFieldCmd", Type = typeof(TraceFieldCommandElement))]
        [XmlElement(ElementName = "CommentCmd", Type = typeof(CommentCommandElement))]
        [XmlElement(ElementName = "DimensionCmd", Type = typeof(DimensionCommandElement))]
        [XmlElement(ElementName = "Globals", Type = typeof(GlobalsElement))]
        public CommandElements CommandDataList { get; set; }

        public ExecutionTransaction()
            : base()
        { }

        /// <summary>
        /// Overwrites fileName with this object as XML. The single empty prefix-to-namespace
        /// mapping keeps the serializer from adding its xsi and xsd namespace declarations to the
        /// root element.
        /// </summary>
        public void XMLSerializeQdasData(string fileName)
        {

            StreamWriter sw = null;

            try
            {

                sw = new StreamWriter(fileName);

                XmlSerializer serializer = new XmlSerializer(typeof(ExecutionTransaction));
                XmlSerializerNamespaces qualifiedNames = new XmlSerializerNamespaces();
                qualifiedNames.Add("", "");

                serializer.Serialize(sw, this, qualifiedNames);


            }
            finally
            {
                // The writer is closed even when Serialize throws, so the file handle is released
                // before the exception reaches the caller.
                if (sw != null)
                {
                    sw.Close();
                }
            }


        }

        /// <summary>
        /// Counterpart of XMLSerializeQdasData. A missing file or malformed XML propagates as an
        /// exception instead of returning null, and the reader is closed in either case.
        /// </summary>
        public static ExecutionTransaction XmlDeserializeQdasData(string fileName)
        {

            StreamReader sr = null;
            ExecutionTransaction data = null;
            

            try
            {

                sr = new StreamReader(fileName);

                XmlSerializer serializer = new XmlSerializer(typeof(ExecutionTransaction));

                data = (ExecutionTransaction)serializer.Deserialize(sr);

                return data;

            }
            finally
            {
                if (sr != null)
                {
                    sr.Close();
                }
            }


        }

        

        /// <summary>
        /// For each true-position diameter row with Axis "TP", or ASME/ISO geotol row with Axis
        /// "DRF", takes its PlusTol as the full zone and spreads it symmetrically onto rows sharing
        /// its DimensionID and FeatureID. The match is exact and case-sensitive. The full list is
        /// scanned once per source row. When several source rows share the same IDs, the last one
        /// in list order wins.
        /// </summary>
        public void recalculateTolerancesOfAxisForTpDimension()
        {
            foreach (CommandElement cmdElmt in this.CommandDataList)
            {
                //Is it a Dimension Element ?
                if (cmdElmt is DimensionCommandElement)
                {
                    DimensionCommandElement dimElmt = cmdElmt as DimensionCommandElement;

                    //Is it a True Posistion dimension ?
                    if ((dimElmt.DimensionType == DimensionTypeEnum.DIMENSION_TRUE_DIAM_LOCATION && dimElmt.Axis == "TP")
                       || ((dimElmt.DimensionType == DimensionTypeEnum.ASME_GEOTOL && dimElmt.Axis == "DRF")
                       || (dimElmt.DimensionType == DimensionTypeEnum.ISO_GEOTOL && dimElmt.Axis == "DRF")))
                    {
                        
                        // Only the source's PlusTol is used, and its own MinusTol is ignored.
                        // Example: PlusTol 0.2 gives each matching axis row MinusTol -0.1 and
                        // PlusTol 0.1.
                        Double MinusTol = -1*dimElmt.PlusTol/2.0;
                        Double PlusTol = dimElmt.PlusTol / 2.0;

                        string dimensionID = dimElmt.DimensionID;
                        string featureID = dimElmt.FeatureID;

                        foreach (CommandElement cmdEltAxis in this.CommandDataList)
                        {
                            if (cmdEltAxis is DimensionCommandElement)
                            {
                                DimensionCommandElement dimEltAxis = cmdEltAxis as DimensionCommandElement;

                                if ((dimEltAxis.DimensionID == dimensionID) && (dimEltAxis.FeatureID == featureID))
                                { 
                                    
                                    // The source row itself also matches the IDs, but its Axis is
                                    // TP or DRF, so it is left unchanged. Nominal and Measured are
                                    // never touched.
                                    if (dimEltAxis.Axis == "X" || dimEltAxis.Axis == "Y" || dimEltAxis.Axis == "Z")  
                                    { 
                                        dimEltAxis.MinusTol = MinusTol;
                                        dimEltAxis.PlusTol = PlusTol;

                                    }

                                }  

                            }
                            
                        }  //end for each cmdEltAxis

                    } // end if true position or datum reference frame dimension

                } // end if (cmdElmt is DimensionCommandElement) 

            } //end for each cmdElmt, Now each Axis section position is in dimElmt.Nominal -  dimElmt.MinusTol :  dimElmt.Nominal +  dimElmt.PlusTol

        }

          
        /// <summary>
        /// Returns the Value of the first trace field whose Name equals key exactly, which can be
        /// null. Returns an empty string when no entry matches, so a missing field looks the same
        /// as one with an empty value.
        /// </summary>
        public string getTraceFieldValue(string key)
        {
            foreach (CommandElement cmdElmt in this.CommandDataList)
            {
                //Is it a Trace Field Element ?
                if (cmdElmt is TraceFieldCommandElement)
                {
                    TraceFieldCommandElement traceFieldElmt = cmdElmt as TraceFieldCommandElement;
                    if (traceFieldElmt.Name == key)
                    {
                        return traceFieldElmt.Value;
                    }
                }
            }
            return "";
        }



    }


}

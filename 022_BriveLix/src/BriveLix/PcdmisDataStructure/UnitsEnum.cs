/*
 * Length units for PartDataElement, written to XML as MM or INCH. MM is 0 and therefore the
 * default.
 */
using System;
using System.Xml.Serialization;

namespace BriveLix.PcdmisDataStructure
{
    [SerializableAttribute()]
    public enum UnitsEnum { MM, INCH };


}

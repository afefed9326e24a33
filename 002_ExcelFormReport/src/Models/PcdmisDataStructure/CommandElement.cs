/*
 * Empty base type that lets one list hold different kinds of command element.
 */
using System;
using System.Xml.Serialization;

namespace ExcelFormReport.Models.PcdmisDataStructure
{
    [System.Serializable]
    public class CommandElement
    {
        public CommandElement()
        {
        }
    }
}

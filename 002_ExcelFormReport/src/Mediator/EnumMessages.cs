using System;

namespace ExcelFormReport.Mediator
{
    /// <summary>
    /// Specifies Enum Messages of a Toolkit
    /// </summary>
    public class EnumMessages
    {
        /// <summary>
        /// SampleEvent is the only member of this enum.
        /// </summary>
        public enum Sample
        {
            SampleEvent            ,
        }
    }
}

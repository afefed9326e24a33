/*
 * Pairs a list of feature identifiers with a list of AxisType values.
 */
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Services;
using System.Collections.Generic;

namespace CalypsoConverter.Models.Features
{
    public class LinkElements
    {
        public List<string> Features { get; set; }
        public List<AxisType> Dimensions { get; set; }

    }


}

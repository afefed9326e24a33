/*
 * Pairs a tolerance value with its list of datum names, which starts empty rather than null.
 */
using System.Collections.Generic;

namespace CalypsoConverter.Models.Dimensions
{
    public class CompositeTolerance
    {
        public List<string> Datums { get; set; }
        public double Tolerance { get; set; }

        public CompositeTolerance()
        {
            Datums = new List<string>();
        }
    }
}

/*
 * Describes a loop by start, end, step and bracket text, and compares two loops field by field,
 * ignoring case in the bracket text.
 */
using System;

namespace CalypsoConverter.Models
{
    public class DimLoop
    {
        public int Start { get; set; }
        public int End { get; set; }
        public int Step { get; set; }
        public string Bracket { get; set; }

        public bool isEqualTo(DimLoop loop)
        {
            return Start == loop.Start && End == loop.End && Step == loop.Step &&
                   String.Compare(Bracket, loop.Bracket, true) == 0;
        }
    }
}

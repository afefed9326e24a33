/*
 * Holds a declared recall count and a list of recall strings.
 */
using System.Collections.Generic;

namespace CalypsoConverter.Models.Features
{
    public class Recalls
    {
        public int numberOfRecalls { get; set; }
        public List<string> recalls { get; set; }

        public Recalls() 
        {
            this.recalls = new List<string>();
        }
        public Recalls(Recalls recallsEle) 
        {
            // Copies into a new list; recallsEle and its list must be non-null.
            this.numberOfRecalls = recallsEle.numberOfRecalls;
            this.recalls = new List<string>();
            this.recalls.AddRange(recallsEle.recalls);
        }
    }
}

/*
 * Collects the results of one profile evaluation: ProfileResults pairs an ISO 13565 result with an
 * ISO 4287 result and merges their named values into one dictionary. ISO13565ProfileResults copies
 * nine named values and the roughness and waviness point lists out of an Iso13565Result. It can
 * also replace values equal to double.MaxValue and write the values and profiles as text to a
 * caller-supplied StreamWriter. clear must run before a second saveProfileResults, because the
 * named values are added rather than overwritten.
 */
using RoughnessClassLibrary.Evaluation;
using RoughnessEvaluation.Models;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace RougnnessEvaluation.Models
{

    public class ProfileResults
    {
        public ISO13565ProfileResults ISO13565ProfileResult { get; set; }
        public ISO4287ProfileResults ISO4287ProfileResult { get; set; }

        public ProfileResults()
        {
            // Both parts start non-null, so buildNameValueDictionary returns values unless
            // setResults later passes null.
            ISO13565ProfileResult = new ISO13565ProfileResults();
            ISO4287ProfileResult = new ISO4287ProfileResults();
        }

        public void setResults(ISO13565ProfileResults iso13565ProfileResult, ISO4287ProfileResults iso4287ProfileResult)
        {
            ISO13565ProfileResult = iso13565ProfileResult;
            ISO4287ProfileResult = iso4287ProfileResult;
        }

        public Dictionary<string, double> buildNameValueDictionary()
        {
            var result = new Dictionary<string, double>();
            // If either part is null the result is empty, rather than holding only the other
            // part's values.
            if ((ISO13565ProfileResult == null) || (ISO4287ProfileResult == null))
            {
                return result;
            }
            // Keys from the two parts must not overlap, since Dictionary.Add throws on a duplicate
            // key.
            foreach (var item in ISO13565ProfileResult.getNameValueDictionary())
            {
                result.Add(item.Key, item.Value);
            }
            foreach (var item in ISO4287ProfileResult.getNameValueDictionary())
            {
                result.Add(item.Key, item.Value);
            }
            return result;
        }
    }

    public class ISO13565ProfileResults
    {
        public List<double> RoughnessProfiles { get; }
        public List<double> WavinessProfiles { get; }

        /// <summary>
        /// Filled with Add, so it must be emptied between saves.
        /// </summary>
        private Dictionary<string, double> RoughnessResults;

        public ISO13565ProfileResults()
        {
            RoughnessResults = new Dictionary<string, double>();
            RoughnessProfiles = new List<double>();
            WavinessProfiles = new List<double>();
        }

        /// <summary>
        /// Empties the lists in place, because the profile properties have no setter.
        /// </summary>
        public void clear()
        {
            RoughnessResults.Clear();
            RoughnessProfiles.Clear();
            WavinessProfiles.Clear();
        }

        public void saveProfileResults(Iso13565Result results)
        {
            RoughnessResults.Add("Rk", results.iso13565Result.rk);
            RoughnessResults.Add("Mr1", results.iso13565Result.mr1);
            RoughnessResults.Add("Mr2", results.iso13565Result.mr2);
            RoughnessResults.Add("Rpk", results.iso13565Result.rpk);
            RoughnessResults.Add("Rvk", results.iso13565Result.rvk);
            RoughnessResults.Add("Rpkx", results.iso13565Result.rpkx);
            RoughnessResults.Add("Rvkx", results.iso13565Result.rvkx);
            RoughnessResults.Add("A1", results.iso13565Result.a1);
            RoughnessResults.Add("A2", results.iso13565Result.a2);

            // Points are appended, so without clear the new profile follows the old one.
            foreach (var item in results.roughnessProfile)
            {
                RoughnessProfiles.Add(item);
            }
            foreach (var item in results.wavinessProfile)
            {
                WavinessProfiles.Add(item);
            }
        }

        public void convertInfinityToReasonableValue()
        {
            if (RoughnessResults != null)
            {
                // Walks by index and only overwrites values of existing keys, so the count stays
                // fixed for the loop.
                for (int i = 0; i < RoughnessResults.Count; i++)
                {
                    // Entries that compare equal to double.MaxValue through DoubleEqual become
                    // -99999999; all others keep their values.
                    if (RoughnessResults.ElementAt(i).Value.DoubleEqual(double.MaxValue))
                    {
                        RoughnessResults[RoughnessResults.ElementAt(i).Key] = -99999999;
                    }
                }
            }
        }

        public Dictionary<string, double> getNameValueDictionary()
        {
            // Returns a new dictionary, so callers can change it without touching
            // RoughnessResults.
            var result = new Dictionary<string, double>();
            foreach (var item in RoughnessResults)
            {
                result.Add(item.Key, item.Value);
            }
            return result;
        }

        public void writeResultsToFile(StreamWriter sw, string resultFullFileName)
        {
            foreach (var item in RoughnessResults)
            {
                // Each value goes on its own line: for example, key Rk with value 1.5 gives
                // [Rk](1.5). Number formatting follows the current culture.
                sw.WriteLine(string.Format("[{0}]({1})", item.Key, item.Value));
            }
        }

        public void writeRProfileToFile(StreamWriter sw, string resultFullFileName, bool needHeaderFooter)
        {
            writeDataToFile(sw, "Iso13565 Roughness Profile", RoughnessProfiles, needHeaderFooter);
        }

        public void writeWProfileToFile(StreamWriter sw, string resultFullFileName, bool needHeaderFooter)
        {
            writeDataToFile(sw, "Iso13565 Waviness Profile", WavinessProfiles, needHeaderFooter);
        }

        /// <summary>
        /// Example with three points and needHeaderFooter true: a header line ending in Total
        /// number of points:3, three value lines, a dashed line and a blank line. Without the flag
        /// only the three values are written. A null profile counts as zero points.
        /// </summary>
        private void writeDataToFile(StreamWriter sw, string description, List<double> profile, bool needHeaderFooter)
        {
            int pointCount = (profile == null ? 0 : profile.Count);
            if (needHeaderFooter)
            {
                sw.WriteLine("[" + description + "]" + "    Total number of points:" + string.Format("{0}", pointCount));
            }
            if ((pointCount > 0) && (profile != null))
            {
                foreach (var item in profile)
                {
                    sw.WriteLine(string.Format("{0}", item));
                }
            }
            if (needHeaderFooter)
            {
                sw.WriteLine("-----------------------------------------------------------------------");
                sw.WriteLine("");
            }
        }
    }
}

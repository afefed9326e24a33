/*
 * Collects ISO 4287 evaluation output for the roughness, waviness and primary profiles. Named
 * parameter values go into three dictionaries whose keys carry an R, W or P letter; material-ratio
 * and intersection curves go into per-profile slots of two list containers; and the profile points
 * go into three lists. The three save methods fill these stores from an Iso4287Result, and
 * saveXmrResult and saveXdcResult add or replace single values later. The save methods use
 * Dictionary.Add, so clear must run before a profile is saved a second time, or the repeated key
 * throws ArgumentException. Readers then merge the values, fetch Xt and Xz, copy the curves, or
 * write values and points to a StreamWriter.
 */
using RoughnessClassLibrary.Evaluation;
using RoughnessClassLibrary.Geometry;
using RoughnessEvaluation.Models;
using RougnnessEvaluation.Models.Enums;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Resources;

namespace RougnnessEvaluation.Models
{
    public class ISO4287ProfileResults
    {
        // Roughness Profile results
        private Dictionary<string, double> RoughnessResults;

        // Waviness Profile results
        private Dictionary<string, double> WavinessResults;

        // Primary Profile results
        private Dictionary<string, double> PrimaryPResults;

        /// <summary>
        /// Roughness profile points copied from the saved result, written out by
        /// writeRProfileToFile.
        /// </summary>
        public List<double> RoughnessProfiles { get; }
        /// <summary>
        /// Material-ratio curves per profile, addressed by rIndex, wIndex and pIndex; each save
        /// method appends only to its own slot.
        /// </summary>
        private DimsHaveAdditionalParamsLists XMateriaRatios { get; }
        /// <summary>
        /// Intersection values paired index by index with XMateriaRatios and filled in the same
        /// loops.
        /// </summary>
        private DimsHaveAdditionalParamsLists XIntersections { get; }

        // Length for Abbot-Firestone curve
        public int LengthAbbott { get; set; }

        // Other results available
        public List<double> WavinessProfiles { get; }

        public List<double> PrimaryProfiles { get; }

        /// <summary>
        /// Slot 0 of both curve containers holds roughness data.
        /// </summary>
        private const int rIndex = 0;

        /// <summary>
        /// Slot 1 holds waviness data.
        /// </summary>
        private const int wIndex = 1;

        /// <summary>
        /// Slot 2 holds primary-profile data.
        /// </summary>
        private const int pIndex = 2;

        public ISO4287ProfileResults()
        {
            RoughnessResults = new Dictionary<string, double>();
            WavinessResults = new Dictionary<string, double>();
            PrimaryPResults = new Dictionary<string, double>();

            XMateriaRatios = new DimsHaveAdditionalParamsLists();
            XIntersections = new DimsHaveAdditionalParamsLists();

            RoughnessProfiles = new List<double>();
            WavinessProfiles = new List<double>();
            PrimaryProfiles = new List<double>();
        }

        /// <summary>
        /// Empties every dictionary, curve slot and profile list, so the save methods can Add the
        /// same keys again. LengthAbbott keeps its last value.
        /// </summary>
        public void clear()
        {
            RoughnessResults.Clear();
            WavinessResults.Clear();
            PrimaryPResults.Clear();
            XMateriaRatios.Clear();
            XIntersections.Clear();
            RoughnessProfiles.Clear();
            WavinessProfiles.Clear();
            PrimaryProfiles.Clear();
        }

        /// <summary>
        /// Copies the roughness results: twelve overall parameters, six per-sampling-length
        /// parameters for each of nle lengths, further named values, the material-ratio curve and
        /// the profile points. Calling it again without clear throws on the first duplicate key.
        /// </summary>
        public void saveRProfileResults(Iso4287Result results)
        {
            RoughnessResults.Add("Rt", results.iso4287Result.xt);
            RoughnessResults.Add("Ra", results.iso4287Result.xa);
            RoughnessResults.Add("Rq", results.iso4287Result.xq);
            RoughnessResults.Add("Rz", results.iso4287Result.xz);
            RoughnessResults.Add("Rp", results.iso4287Result.xp);
            RoughnessResults.Add("Rv", results.iso4287Result.xv);
            RoughnessResults.Add("Rsk", results.iso4287Result.xsk);
            RoughnessResults.Add("Rku", results.iso4287Result.xku);
            RoughnessResults.Add("RSm", results.iso4287Result.xsm);
            RoughnessResults.Add("Rc", results.iso4287Result.xc);
            RoughnessResults.Add("RΔq", results.iso4287Result.xdq);
            RoughnessResults.Add("RPc", results.iso4287Result.xpc);

            // Per-length keys are numbered from 1. With nle = 5 this adds Ra(1) to Ra(5) and
            // likewise for Rz, Rp, Rv, Rsk and Rku, 30 entries in all. Each of xai, xzi, xpi, xvi,
            // xski and xkui needs at least nle elements.
            for (int i = 0; i < results.iso4287Result.nle; i++)
            {
                string key = "Ra(" + (i + 1).ToString() + ")";
                RoughnessResults.Add(key, results.iso4287Result.xai[i]);

                key = "Rz(" + (i + 1).ToString() + ")";
                RoughnessResults.Add(key, results.iso4287Result.xzi[i]);

                key = "Rp(" + (i + 1).ToString() + ")";
                RoughnessResults.Add(key, results.iso4287Result.xpi[i]);

                key = "Rv(" + (i + 1).ToString() + ")";
                RoughnessResults.Add(key, results.iso4287Result.xvi[i]);

                key = "Rsk(" + (i + 1).ToString() + ")";
                RoughnessResults.Add(key, results.iso4287Result.xski[i]);

                key = "Rku(" + (i + 1).ToString() + ")";
                RoughnessResults.Add(key, results.iso4287Result.xkui[i]);
            }

            RoughnessResults.Add("ΔRSmq", results.iso4287Result.xsmq_nstd);
            RoughnessResults.Add("ΔRcq", results.iso4287Result.xcq_nstd);
            RoughnessResults.Add("Rpmax", results.iso4287Result.xpmax_nstd);
            RoughnessResults.Add("Rvmax", results.iso4287Result.xvmax_nstd);

            // LengthAbbott is shared by all three save methods, so it holds the curve length of
            // whichever profile was saved last. The loop indexes intersection by the material
            // count, so intersection needs at least as many entries as material.
            LengthAbbott = results.iso4287Result.material.Count;
            for (int i = 0; i < LengthAbbott; i++)
            {
                XMateriaRatios[rIndex].Add(results.iso4287Result.material[i]);
                XIntersections[rIndex].Add(results.iso4287Result.intersection[i]);
            }

            RoughnessResults.Add("Rmax", results.iso4287Result.xmax_nstd);
            RoughnessResults.Add("Rz1max", results.iso4287Result.xmax_nstd);
            RoughnessResults.Add("Rλq", results.iso4287Result.xlq_nstd);
            RoughnessResults.Add("RΔa", results.iso4287Result.xda_nstd);
            RoughnessResults.Add("Rλa", results.iso4287Result.xla_nstd);

            // Save profiles for file output
            foreach (double x in results.profile)
            {
                RoughnessProfiles.Add(x);
            }
        }

        /// <summary>
        /// Stores one material-ratio value under Rmr, Wmr or Pmr. PEnum and WEnum pick the primary
        /// and waviness dictionaries, and any other value falls through to roughness. An existing
        /// entry is replaced rather than added, so this may be called repeatedly without clear.
        /// </summary>
        public void saveXmrResult(double xmrValue, DimsHaveAdditionalParamOrderEnum xEnum)
        {
            string strXmr = "Rmr";
            Dictionary<string, double> xDictionary = RoughnessResults;

            if (xEnum == DimsHaveAdditionalParamOrderEnum.PEnum)
            {
                strXmr = "Pmr";
                xDictionary = PrimaryPResults;
            }
            else if (xEnum == DimsHaveAdditionalParamOrderEnum.WEnum)
            {
                strXmr = "Wmr";
                xDictionary = WavinessResults;
            }
            if (xDictionary.ContainsKey(strXmr))
            {
                xDictionary[strXmr] = xmrValue;
            }
            else
            {
                xDictionary.Add(strXmr, xmrValue);
            }
        }

        /// <summary>
        /// Uses the same profile selection and add-or-replace rule as saveXmrResult, for the δc
        /// value under Rδc, Wδc or Pδc.
        /// </summary>
        public void saveXdcResult(double xdcValue, DimsHaveAdditionalParamOrderEnum xEnum)
        {
            string strXdc = "Rδc";
            Dictionary<string, double> xDictionary = RoughnessResults;
            if (xEnum == DimsHaveAdditionalParamOrderEnum.PEnum)
            {
                strXdc = "Pδc";
                xDictionary = PrimaryPResults;
            }
            else if (xEnum == DimsHaveAdditionalParamOrderEnum.WEnum)
            {
                strXdc = "Wδc";
                xDictionary = WavinessResults;
            }

            if (xDictionary.ContainsKey(strXdc))
            {
                xDictionary[strXdc] = xdcValue;
            }
            else
            {
                xDictionary.Add(strXdc, xdcValue);
            }
        }

        /// <summary>
        /// Primary-profile counterpart of saveRProfileResults with P-prefixed keys, writing its
        /// curves to slot pIndex. It stores only the twelve overall and six per-length parameters,
        /// not the extra named values of the roughness set.
        /// </summary>
        public void savePProfilesResult(Iso4287Result results)
        {
            PrimaryPResults.Add("Pt", results.iso4287Result.xt);
            PrimaryPResults.Add("Pa", results.iso4287Result.xa);
            PrimaryPResults.Add("Pq", results.iso4287Result.xq);
            PrimaryPResults.Add("Pz", results.iso4287Result.xz);
            PrimaryPResults.Add("Pp", results.iso4287Result.xp);
            PrimaryPResults.Add("Pv", results.iso4287Result.xv);
            PrimaryPResults.Add("Psk", results.iso4287Result.xsk);
            PrimaryPResults.Add("Pku", results.iso4287Result.xku);
            PrimaryPResults.Add("PSm", results.iso4287Result.xsm);
            PrimaryPResults.Add("Pc", results.iso4287Result.xc);
            PrimaryPResults.Add("PΔq", results.iso4287Result.xdq);
            PrimaryPResults.Add("PPc", results.iso4287Result.xpc);

            for (int i = 0; i < results.iso4287Result.nle; i++)
            {
                string key = "Pa(" + (i + 1).ToString() + ")";
                PrimaryPResults.Add(key, results.iso4287Result.xai[i]);

                key = "Pz(" + (i + 1).ToString() + ")";
                PrimaryPResults.Add(key, results.iso4287Result.xzi[i]);

                key = "Pp(" + (i + 1).ToString() + ")";
                PrimaryPResults.Add(key, results.iso4287Result.xpi[i]);

                key = "Pv(" + (i + 1).ToString() + ")";
                PrimaryPResults.Add(key, results.iso4287Result.xvi[i]);

                key = "Psk(" + (i + 1).ToString() + ")";
                PrimaryPResults.Add(key, results.iso4287Result.xski[i]);

                key = "Pku(" + (i + 1).ToString() + ")";
                PrimaryPResults.Add(key, results.iso4287Result.xkui[i]);
            }

            LengthAbbott = results.iso4287Result.material.Count;
            for (int i = 0; i < LengthAbbott; i++)
            {
                XMateriaRatios[pIndex].Add(results.iso4287Result.material[i]);
                XIntersections[pIndex].Add(results.iso4287Result.intersection[i]);
            }

            // Save profiles for file output
            foreach (double x in results.profile)
            {
                PrimaryProfiles.Add(x);
            }
        }

        /// <summary>
        /// Waviness counterpart with W-prefixed keys and slot wIndex. It has the same key set as
        /// the primary version and must likewise follow a clear before being called again.
        /// </summary>
        public void saveWProfileResults(Iso4287Result results)
        {
            WavinessResults.Add("Wt", results.iso4287Result.xt);
            WavinessResults.Add("Wa", results.iso4287Result.xa);
            WavinessResults.Add("Wq", results.iso4287Result.xq);
            WavinessResults.Add("Wz", results.iso4287Result.xz);
            WavinessResults.Add("Wp", results.iso4287Result.xp);
            WavinessResults.Add("Wv", results.iso4287Result.xv);
            WavinessResults.Add("Wsk", results.iso4287Result.xsk);
            WavinessResults.Add("Wku", results.iso4287Result.xku);
            WavinessResults.Add("WSm", results.iso4287Result.xsm);
            WavinessResults.Add("Wc", results.iso4287Result.xc);
            WavinessResults.Add("WΔq", results.iso4287Result.xdq);
            WavinessResults.Add("WPc", results.iso4287Result.xpc);

            for (int i = 0; i < results.iso4287Result.nle; i++)
            {
                string key = "Wa(" + (i + 1).ToString() + ")";
                WavinessResults.Add(key, results.iso4287Result.xai[i]);

                key = "Wz(" + (i + 1).ToString() + ")";
                WavinessResults.Add(key, results.iso4287Result.xzi[i]);

                key = "Wp(" + (i + 1).ToString() + ")";
                WavinessResults.Add(key, results.iso4287Result.xpi[i]);

                key = "Wv(" + (i + 1).ToString() + ")";
                WavinessResults.Add(key, results.iso4287Result.xvi[i]);

                key = "Wsk(" + (i + 1).ToString() + ")";
                WavinessResults.Add(key, results.iso4287Result.xski[i]);

                key = "Wku(" + (i + 1).ToString() + ")";
                WavinessResults.Add(key, results.iso4287Result.xkui[i]);
            }

            LengthAbbott = results.iso4287Result.material.Count;
            for (int i = 0; i < LengthAbbott; i++)
            {
                XMateriaRatios[wIndex].Add(results.iso4287Result.material[i]);
                XIntersections[wIndex].Add(results.iso4287Result.intersection[i]);
            }

            // Save profiles for file output
            foreach (double x in results.profile)
            {
                WavinessProfiles.Add(x);
            }
        }

        /// <summary>
        /// Replaces, in all three dictionaries, every value that DoubleEqual finds equal to
        /// double.MaxValue with -99999999; other values are unchanged.
        /// </summary>
        public void convertInfinityToReasonableValue()
        {
            // Walking by index with ElementAt instead of foreach keeps each indexer write outside
            // any open enumerator of the dictionary. Each ElementAt call walks from the start, so
            // the pass is quadratic in the number of entries.
            for (int i = 0; i < PrimaryPResults.Count; i++)
            {
                if (PrimaryPResults.ElementAt(i).Value.DoubleEqual(double.MaxValue))
                {
                    PrimaryPResults[PrimaryPResults.ElementAt(i).Key] = -99999999;
                }
            }
            for (int i = 0; i < WavinessResults.Count; i++)
            {
                if (WavinessResults.ElementAt(i).Value.DoubleEqual(double.MaxValue))
                {
                    WavinessResults[WavinessResults.ElementAt(i).Key] = -99999999;
                }
            }
            for (int i = 0; i < RoughnessResults.Count; i++)
            {
                if (RoughnessResults.ElementAt(i).Value.DoubleEqual(double.MaxValue))
                {
                    RoughnessResults[RoughnessResults.ElementAt(i).Key] = -99999999;
                }
            }
        }

        /// <summary>
        /// Merges the three dictionaries into a new one: roughness first, then waviness, then
        /// primary. The profile letter in each key keeps the keys from clashing, which Add relies
        /// on, and the stored dictionaries are not handed to the caller.
        /// </summary>
        public Dictionary<string, double> getNameValueDictionary()
        {
            Dictionary<string, double> resultDictionary = new Dictionary<string, double>();

            foreach (var item in RoughnessResults)
            {
                resultDictionary.Add(item.Key, item.Value);
            }
            foreach (var item in WavinessResults)
            {
                resultDictionary.Add(item.Key, item.Value);
            }
            foreach (var item in PrimaryPResults)
            {
                resultDictionary.Add(item.Key, item.Value);
            }
            return resultDictionary;
        }

        /// <summary>
        /// Returns Rt, Wt or Pt for the chosen profile, and 0 for any other enum value. The key
        /// exists only after that profile's save method has run; before that the lookup throws
        /// KeyNotFoundException.
        /// </summary>
        public double getXTValue(DimsHaveAdditionalParamOrderEnum index)
        {
            if (index == DimsHaveAdditionalParamOrderEnum.REnum)
            {
                return RoughnessResults["Rt"];
            }
            else if (index == DimsHaveAdditionalParamOrderEnum.WEnum)
            {
                return WavinessResults["Wt"];
            }
            else if (index == DimsHaveAdditionalParamOrderEnum.PEnum)
            {
                return PrimaryPResults["Pt"];
            }
            return 0;
        }

        /// <summary>
        /// Same lookup pattern as getXTValue, for Rz, Wz or Pz.
        /// </summary>
        public double getXZValue(DimsHaveAdditionalParamOrderEnum index)
        {
            if (index == DimsHaveAdditionalParamOrderEnum.REnum)
            {
                return RoughnessResults["Rz"];
            }
            else if (index == DimsHaveAdditionalParamOrderEnum.WEnum)
            {
                return WavinessResults["Wz"];
            }
            else if (index == DimsHaveAdditionalParamOrderEnum.PEnum)
            {
                return PrimaryPResults["Pz"];
            }
            return 0;
        }

        /// <summary>
        /// Copies each curve slot into a new list, so the caller can change the result without
        /// touching the stored curves.
        /// </summary>
        public List<List<double>> getXMaterioRatios()
        {
            List<List<double>> xReturn = new List<List<double>>();
            foreach (var item in XMateriaRatios)
            {
                List<double> aa = new List<double>();
                foreach (var it in item)
                {
                    aa.Add(it);
                }
                xReturn.Add(aa);
            }
            return xReturn;
        }

        /// <summary>
        /// Same element-by-element copy, for the intersection slots.
        /// </summary>
        public List<List<double>> getXIntersections()
        {
            List<List<double>> xReturn = new List<List<double>>();
            foreach (var item in XIntersections)
            {
                List<double> aa = new List<double>();
                foreach (var it in item)
                {
                    aa.Add(it);
                }
                xReturn.Add(aa);
            }
            return xReturn;
        }

        /// <summary>
        /// Unlike getXMaterioRatios, this getter and the ones below return the list held in the
        /// slot itself rather than a copy.
        /// </summary>
        public List<double> getRMaterioRatios()
        {
            return XMateriaRatios[rIndex];
        }

        public List<double> getRIntersectitons()
        {
            return XIntersections[rIndex];
        }

        public List<double> getWMaterioRatios()
        {
            return XMateriaRatios[wIndex];
        }

        public List<double> getWIntersectitons()
        {
            return XIntersections[wIndex];
        }

        public List<double> getPMaterioRatios()
        {
            return XMateriaRatios[pIndex];
        }

        public List<double> getPIntersectitons()
        {
            return XIntersections[pIndex];
        }

        /// <summary>
        /// Writes every stored value as one line "[key](value)", in the order roughness, waviness,
        /// primary; for example, key Ra with 0.8 becomes "[Ra](0.8)". Numbers are formatted with
        /// the current culture. The caller owns and disposes sw.
        /// </summary>
        public void writeResultsToFile(StreamWriter sw, string resultFullFileName)
        {
            foreach (KeyValuePair<string, double> x in RoughnessResults)
            {
                sw.WriteLine(string.Format("[{0}]({1})", x.Key, x.Value));
            }

            foreach (KeyValuePair<string, double> x in WavinessResults)
            {
                sw.WriteLine(string.Format("[{0}]({1})", x.Key, x.Value));
            }

            foreach (KeyValuePair<string, double> x in PrimaryPResults)
            {
                sw.WriteLine(string.Format("[{0}]({1})", x.Key, x.Value));
            }
        }

        /// <summary>
        /// Writes the primary points through writeDataToFile under the title Primary Profile.
        /// </summary>
        public void writePProfileToFile(StreamWriter sw, string resultFullFileName, bool needHeaderFooter)
        {
            writeDataToFile(sw, "Primary Profile", PrimaryProfiles, needHeaderFooter);
        }

        public void writeRProfileToFile(StreamWriter sw, string resultFullFileName, bool needHeaderFooter)
        {
            writeDataToFile(sw, "Iso4287 Roughness Profile", RoughnessProfiles, needHeaderFooter);
        }

        public void writeWProfileToFile(StreamWriter sw, string resultFullFileName, bool needHeaderFooter)
        {
            writeDataToFile(sw, "Iso4287 Waviness Profile", WavinessProfiles, needHeaderFooter);
        }

        /// <summary>
        /// Writes an optional header with the point count, then one point per line, then an
        /// optional footer of dashes and a blank line. A null or empty list writes only the header
        /// and footer, and the header reports 0 points.
        /// </summary>
        private void writeDataToFile(StreamWriter sw, string description, List<double> profile, bool needHeaderFooter)
        {
            int profileCount = profile is null ? 0 : profile.Count;

            if (needHeaderFooter)
            {
                sw.WriteLine("[" + description + "]    Total number of points:"
                    + string.Format("{0}", profileCount));
            }
            if (profileCount > 0 && profile != null)
            {
                foreach (double x in profile)
                {
                    sw.WriteLine(string.Format("{0}", x));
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

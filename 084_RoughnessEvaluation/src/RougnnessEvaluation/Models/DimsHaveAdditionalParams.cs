/*
 * Holds three XmrDefinition and three XdcDefinition entries, one for each name in the static
 * lists, in R, W, P order. Callers pick an entry by casting DimsHaveAdditionalParamOrderEnum to an
 * index. getXmrCuttingDepth turns that entry's cutting depth into a distance. The name getters and
 * buildNameResultDict read the same static name lists, pairing them by index with the entries.
 * Both lists must hold three entries wherever they are indexed, so after clear they must be
 * refilled before those methods run.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using RougnnessEvaluation.Models.Enums;
using System.Collections.Generic;

namespace RougnnessEvaluation.Models
{
    /// <summary>
    /// The constructor creates three empty lists, one for each slot named by the index constants
    /// below.
    /// </summary>
    public class DimsHaveAdditionalParamsLists : List<List<double>>
    {
        const int rProfileIndex = 0;
        const int wProfileIndex = 1;
        const int pProfileIndex = 2;

        public DimsHaveAdditionalParamsLists()
        {
            Add(new List<double>());
            Add(new List<double>());
            Add(new List<double>());
        }

        /// <summary>
        /// Empties each inner list but keeps the three slots, so indexes 0 to 2 stay valid.
        /// </summary>
        private void clear()
        {
            foreach (var list in this)
            {
                list.Clear();
            }
        }
    }

    public class DimsHaveAdditionalParams : NotifyPropertyViewModel
    {
        public DimsHaveAdditionalParams()
        {
            Xmrs = new List<XmrDefinition>
            {
                new XmrDefinition(),
                new XmrDefinition(),
                new XmrDefinition(),
            };

            Xdcs = new List<XdcDefinition>
            {
                new XdcDefinition(),
                new XdcDefinition(),
                new XdcDefinition(),
            };
        }

        /// <summary>
        /// Removes the entries themselves, not just their values; indexing Xmrs or Xdcs afterwards
        /// throws until three entries are added back.
        /// </summary>
        public void clear()
        {
            Xmrs.Clear();
            Xdcs.Clear();
        }

        /// <summary>
        /// Converts the chosen entry's depth to a distance by its unit: taken as is, or as a
        /// percentage of rtValue or rzValue. Example: a depth of 20 in RTPercentage with rtValue 5
        /// gives 20 * 5 / 100 = 1. Any other unit returns 0.
        /// </summary>
        public double getXmrCuttingDepth(
            double rzValue,
            double rtValue,
            DimsHaveAdditionalParamOrderEnum index)
        {
            var xmrDef = Xmrs[(int)index];
            double xmr = 0;
            if (xmrDef.CuttingDepthUnit == RmrCuttingDepthUnitEnum.Distance)
            {
                xmr = xmrDef.CuttingDepth;
            }
            else if (xmrDef.CuttingDepthUnit == RmrCuttingDepthUnitEnum.RTPercentage)
            {
                xmr = xmrDef.CuttingDepth * rtValue / 100;
            }
            else if (xmrDef.CuttingDepthUnit == RmrCuttingDepthUnitEnum.RZPercentage)
            {
                xmr = xmrDef.CuttingDepth * rzValue / 100;
            }
            return xmr;
        }

        /// <summary>
        /// Shared by all instances; the getters below return new copies, so callers cannot change
        /// these lists.
        /// </summary>
        static List<string> xmrNames = new List<string> { "Rmr", "Wmr", "Pmr" };
        static List<string> xdcNames = new List<string> { "Rδc", "Wδc", "Pδc" };

        /// <summary>
        /// Returns all six names, the three Xmr names first and then the three Xdc names.
        /// </summary>
        public List<string> getDimNamesHaveAdditionalParams()
        {
            var l = new List<string>();
            foreach (var s in xmrNames)
            {
                l.Add(s);
            }
            foreach (var s in xdcNames)
            {
                l.Add(s);
            }
            return l;
        }

        public List<string> getXmrNames()
        {
            var l = new List<string>();
            foreach (var s in xmrNames)
            {
                l.Add(s);
            }
            return l;
        }

        public List<string> getXdcNames()
        {
            var l = new List<string>();
            foreach (var s in xdcNames)
            {
                l.Add(s);
            }
            return l;
        }

        /// <summary>
        /// Adds six entries in the order Rmr, Rδc, Wmr, Wδc, Pmr, Pδc, pairing each name with the
        /// result at the same index; each list needs at least three entries.
        /// </summary>
        public Dictionary<string, double> buildNameResultDict()
        {
            var d = new Dictionary<string, double>();
            for (var i = 0; i <= 2; i++)
            {
                d.Add(xmrNames[i], Xmrs[i].Result);
                d.Add(xdcNames[i], Xdcs[i].Result);
            }
            return d;
        }

        public List<XmrDefinition> Xmrs;

        public List<XdcDefinition> Xdcs;
    }


}

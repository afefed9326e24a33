/*
 * Holds the per-profile dimension definitions as a list of three dictionaries keyed by dimension
 * name, with slot 0 for R, slot 1 for W and slot 2 for P profiles. Callers swap a whole slot
 * through the set methods and read it back through the get methods. The other methods walk the
 * slots in R, W, P order to look up a name, reset cached results or report flags, or gather the
 * definitions flagged for reporting.
 */
using System.Collections.Generic;
using System.Linq;

namespace RougnnessEvaluation.Models
{
    public class DimNameDefinitionDictionaryList : List<Dictionary<string, DimensionDefinition>>
    {
        const int rProfileIndex = 0;
        const int wProfileIndex = 1;
        const int pProfileIndex = 2;

        /// <summary>
        /// Creating the three empty dictionaries up front lets the indexers in the set and get
        /// methods work before any slot has been assigned.
        /// </summary>
        public DimNameDefinitionDictionaryList()
        {
            Add(new Dictionary<string, DimensionDefinition>());
            Add(new Dictionary<string, DimensionDefinition>());
            Add(new Dictionary<string, DimensionDefinition>());
        }

        /// <summary>
        /// Returns the first match in R, W, P order, so a name present in two slots resolves to the
        /// earlier one; returns null when no slot has it.
        /// </summary>
        public DimensionDefinition lookForDimDefinitionByName(string name)
        {
            foreach(var dic in this)
            {
                if (dic.ContainsKey(name))
                {
                    return dic[name];
                }
            }
            return null;
        }

        public void setWProfilesDictionary(Dictionary<string, DimensionDefinition> wDic)
        {
            // Replaces the slot with the given dictionary object rather than merging entries into
            // the existing one.
            this[wProfileIndex] = wDic;
        }

        public void setPProfilesDictionary(Dictionary<string, DimensionDefinition> pDic)
        {
            this[pProfileIndex] = pDic;
        }

        public void setRProfilesDictionary(Dictionary<string, DimensionDefinition> rDic)
        {
            this[rProfileIndex] = rDic;
        }


        public Dictionary<string, DimensionDefinition> getWProfilesDictionary()
        {
            return this[wProfileIndex];
        }

        public Dictionary<string, DimensionDefinition> getPProfilesDictionary()
        {
            return this[pProfileIndex];
        }

        public Dictionary<string, DimensionDefinition> getRProfilesDictionary()
        {
            return this[rProfileIndex];
        }

        public void clearPreviousResult()
        {
            foreach (var dic in this)
            {
                foreach (var dimDef in dic)
                {
                    dimDef.Value.clearLastResultantValues();
                }
            }
        }

        public bool reportAny()
        {
            foreach(var dic in this)
            {
                // Stops at the first flagged definition instead of scanning the remaining slots.
                if (dic.Any(x => x.Value.NeedsReport))
                {
                    return true;
                }
            }
            return false;
        }

        public void clearReportStatus()
        {
            foreach (var dic in this)
            {
                foreach(var item in dic)
                {
                    item.Value.resetReportStatus();
                }
            }
        }

        /// <summary>
        /// Builds a new collection on each call, in R, W, P slot order, so adding to or removing
        /// from it does not change which definitions the slots hold.
        /// </summary>
        public System.Collections.ObjectModel.ObservableCollection<DimensionDefinition> getSelected()
        {
            var result = new System.Collections.ObjectModel.ObservableCollection<DimensionDefinition>();
            foreach (var dic in this)
            {
                foreach (var item in dic)
                {
                    if (item.Value.NeedsReport)
                    {
                        result.Add(item.Value);
                    }
                }
            }
            return result;
        }
    }
}

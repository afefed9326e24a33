/*
 * Builds per-section copies of the R and W dimensions whose template names end in "(i)", such as
 * Ra(1) and Ra(2). Each copy takes its description, unit and report flag from the matching
 * template in a reference list and, when an earlier per-section list is given, its customised
 * values from that list. The section count and W-follows-R flag of the last non-empty build are
 * kept in static fields, shared by every caller. areDimsHaveIndividualSectionChanged compares
 * against those fields so callers can tell whether a rebuild is needed.
 */
using System.Collections.Generic;
namespace RougnnessEvaluation.Models
{
    public static class DimsHaveIndividualsManager
    {
        private static int rSectionNum = 0;
        private static bool isNumOfWSectionEqualToR = false;

        /// <summary>
        /// Each template name ends in the three characters "(i)", which the builder strips to get
        /// the base key.
        /// </summary>
        private static List<string> rDimNamesHaveIndividuals = new List<string>
            { "Ra(i)", "Rz(i)", "Rp(i)", "Rv(i)", "Rsk(i)", "Rku(i)" };

        private static List<string> wDimNamesHaveIndividuals = new List<string>
            { "Wa(i)", "Wz(i)", "Wp(i)", "Wv(i)", "Wsk(i)", "Wku(i)" };
        public static bool dimensionHasIndividualSections(string name)
        {
            return rDimNamesHaveIndividuals.Exists(x => x == name) || wDimNamesHaveIndividuals.Exists(x => x == name);
        }
        /// <summary>
        /// Example: key "Ra" with index 2 gives "Ra(2)", copied from the "Ra(i)" template; returns
        /// null when the reference dictionary has no such template.
        /// </summary>
        private static DimensionDefinition buildIndividualSectionDimensionDefinition(string key, int index, double value, Dictionary<string, DimensionDefinition> referenceDimensions)
        {
            string newName = key + "(" + index.ToString() + ")";
            var referenceName = key + "(i)";
            if (referenceDimensions.ContainsKey(referenceName))
            {
                return new DimensionDefinition
                {
                    Name = newName,
                    Description = referenceDimensions[referenceName].Description,
                    Unit = referenceDimensions[referenceName].Unit,
                    NeedsReport = referenceDimensions[referenceName].NeedsReport,
                    ActualValue = value,
                };
            }
            return null;
        }

        public static DimNameDefinitionDictionaryList createDimNameDefinitionDicListForIndividuals(
                int numberOfRSection, 
                bool setRSectionToW,
                DimNameDefinitionDictionaryList refDimensionsDicList, 
                DimNameDefinitionDictionaryList existingIndividualList = null)
        {
            var result = new DimNameDefinitionDictionaryList();
            // A zero or negative count returns three empty slots and leaves the static state
            // unchanged, so a later change check still compares against the previous build.
            if (numberOfRSection <= 0)
            {
                return result;
            }
            var rDict = new Dictionary<string, DimensionDefinition>();
            var wDict = new Dictionary<string, DimensionDefinition>();

            rSectionNum = numberOfRSection;
            isNumOfWSectionEqualToR = setRSectionToW;

            int wNumOfSection;
            for (int i = 1; i < (numberOfRSection + 1); i++)
            {
                foreach (var rDimName in rDimNamesHaveIndividuals)
                {
                    string newKey = rDimName.Substring(0, rDimName.Length - 3);
                    var newDim = buildIndividualSectionDimensionDefinition(
                            newKey,
                            i, 
                            0, 
                            refDimensionsDicList.getRProfilesDictionary());
                    newKey = newKey + "(" + i.ToString() + ")";
                    if (existingIndividualList != null)
                    {
                        var existingDim = existingIndividualList.lookForDimDefinitionByName(newDim.Name);
                        if (existingDim != null)
                        {
                            // The lookup uses the generated name across all slots of the earlier
                            // list, so customised values of Ra(2) carry over when the section
                            // count changes, as long as section 2 still exists.
                            newDim.updateCustomizedValuesFrom(existingDim);
                        }
                    }
                    rDict.Add(newKey, newDim);
                }
            }
            // W gets one section unless it follows R. Example: 3 R sections with setRSectionToW
            // false yields 18 R entries (6 names times 3) and 6 W entries, Wa(1) to Wku(1); with
            // true, 18 of each.
            wNumOfSection = ((setRSectionToW == true) ? numberOfRSection : 1);
            for (int i = 1; i < (wNumOfSection + 1); i++)
            {
                foreach (var rDimName in wDimNamesHaveIndividuals)
                {
                    string newKey = rDimName.Substring(0, rDimName.Length - 3);
                    var newDim = buildIndividualSectionDimensionDefinition(
                            newKey,
                            i,
                            0,
                            refDimensionsDicList.getWProfilesDictionary());
                    newKey = newKey + "(" + i.ToString() + ")";
                    if (existingIndividualList != null)
                    {
                        var existingDim = existingIndividualList.lookForDimDefinitionByName(newDim.Name);
                        if (existingDim != null)
                        {
                            newDim.updateCustomizedValuesFrom(existingDim);
                        }
                    }
                    wDict.Add(newKey, newDim);
                }
            }

            // The P slot is left as the empty dictionary created by the constructor.
            result.setWProfilesDictionary(wDict);
            result.setRProfilesDictionary(rDict);
            return result;
        }

        public static bool areDimsHaveIndividualSectionChanged(int inRSectionNum, bool inIsNumOfWSectionEqualToR)
        {
            // True when either the count or the W flag differs from the last recorded build; both
            // start as 0 and false, so before any build a count of 0 with false reports no change.
            return ((inRSectionNum != rSectionNum) || (inIsNumOfWSectionEqualToR != isNumOfWSectionEqualToR));
        }
    }
}

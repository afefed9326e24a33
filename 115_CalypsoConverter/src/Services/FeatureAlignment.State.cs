using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Services
{
    /// <summary>
    /// The state the alignment builder keeps between its steps (the other half of the class was not shipped).
    /// </summary>
    public partial class FeatureAlignment
    {
        // The alignment being built; null when there is no feature to align on.
        private Alignment alignment;
        // The features in alignment order: level first, then rotation and origins.
        private List<Feature> alnFeatures;
        // The reference feature IDs the best-fit steps read in order.
        private List<string> refFeatures;
        // Origin steps already added: t1 the Y translate, t2 the X translate, t3 the Z translate; r2 the rotation.
        private bool t1Done, t2Done, t3Done, r2Done;

        /// <summary>Only the level step is built (no origins, no best fit).</summary>
        public bool LevelOnly { get; set; }
    }
}

/*
 * Feature identifier linked to its parent selection, forming an upward chain.
 */
namespace SizeCommandViewControl.JsonModels
{
    public class SelectedFeature
    {
        public string FeatureID { get; set; }
        public SelectedFeature ParentFeature { get; set; }
    }
}

/*
 * Internal value pair holding a display name and description text.
 */
namespace PcDmisViews.Views {
    internal struct AttributeData {
        public string displayName;
        public string description;
    }
}

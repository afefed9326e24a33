/*
 * Plain mutable record of item counts, a found flag and an optional collapsed group, starting at
 * zero, false and null.
 */
using PcDmisViewModels;

namespace PcDmisViews.Behaviors {
    public class ItemsInformation {
        public int NoOffItems = 0;
        public bool IsItemFound = false;
        public int NoOffAboveVisibleItems = 0;
        public bool foundInCollapesedGroup = false;
        public SummaryTreeViewItem collapsedGroup = null;
    }
}

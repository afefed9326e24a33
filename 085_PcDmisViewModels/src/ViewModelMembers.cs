// Members that the view models' own code calls and that their files lack, written from those callers:
// model state kept here and searches over the view models' own data. Requests that only the host's
// native presentation logic can answer are left out with their callers (see PcDmisViewModels.csproj).
namespace PcDmisViewModels
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.IO;
    using System.Threading.Tasks;
    using System.Windows;
    using PcDmisShared.Properties;

    public partial class SummaryTreeViewModel
    {
        /// <summary>
        /// The item with this handle in the tree, else (while the commands still load) in the temporary
        /// list; null when none.
        /// </summary>
        public SummaryTreeViewItem getItem(ulong hTreeItem)
        {
            SummaryTreeViewItem item = null;
            if (summaryElements != null)
            {
                getItem(summaryElements, ref item, hTreeItem);
            }
            if (item == null && tempSummaryElements != null)
            {
                item = getItemFromTempSummaryElements(hTreeItem);
            }
            return item;
        }

        private SummaryTreeViewItem getItemFromTempSummaryElements(ulong hTreeItem)
        {
            SummaryTreeViewItem item = null;
            getItem(new ObservableCollection<SummaryTreeViewItem>(tempSummaryElements), ref item, hTreeItem);
            return item;
        }

        private ObservableCollection<SummaryTreeViewItem> elementsInUse()
        {
            return (haveAllCommandsLoaded == true) ? summaryElements : new ObservableCollection<SummaryTreeViewItem>(tempSummaryElements);
        }

        public unsafe ulong getParentItem(ulong hTreeItem)
        {
            ulong hParent = 0uL;
            getParentItem(elementsInUse(), &hParent, hTreeItem);
            return hParent;
        }

        public unsafe ulong getPrevSiblingItem(ulong hTreeItem)
        {
            ulong hSibling = 0uL;
            getPrevSiblingItem(elementsInUse(), &hSibling, hTreeItem);
            return hSibling;
        }

        public unsafe ulong getChildItem(ulong hTreeItem)
        {
            ulong hChild = 0uL;
            getChildItem(elementsInUse(), &hChild, hTreeItem);
            return hChild;
        }

        public SummaryTreeViewItem getNextSiblingTreeItem(ulong hTreeItem)
        {
            SummaryTreeViewItem next = null;
            getNextSiblingTreeItem(elementsInUse(), ref next, hTreeItem);
            return next;
        }

        /// <summary>Whether the item with this handle has children.</summary>
        public bool hasChildItem(ulong hTreeItem)
        {
            SummaryTreeViewItem item = getItem(hTreeItem);
            return item != null && item.ChildElements != null && item.ChildElements.Count > 0;
        }

        /// <summary>Makes the item the only selected one and brings it into view.</summary>
        public bool selectItem(SummaryTreeViewItem item, bool usingDispatcher)
        {
            if (item == null)
            {
                return false;
            }
            removeSelectedTreeViewItems();
            addToSelectedItemsList(item.hItem, true, true);
            return true;
        }

        private bool deleteTreeViewItem(ObservableCollection<SummaryTreeViewItem> elementsList, ulong hTreeItem)
        {
            foreach (SummaryTreeViewItem element in elementsList)
            {
                if (element.hItem == hTreeItem)
                {
                    freeItemHandle(element);
                    elementsList.Remove(element);
                    return true;
                }
                if (element.ChildElements != null && deleteTreeViewItem(element.ChildElements, hTreeItem))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>Moves one item of the temporary list into the tree (on the UI thread, in order).</summary>
        private void addItemstoSummaryElements(SummaryTreeViewItem item)
        {
            summaryElements.Add(item);
        }

        /// <summary>
        /// After every temporary item has moved into the tree, the temporary list is emptied (each handle
        /// is then held once) and the tree counts as loaded.
        /// </summary>
        private void postLoadingSummaryViewItems(Task loadTask)
        {
            tempSummaryElements.Clear();
            IsSummaryElementsLoaded = true;
        }

        private void expandOrCollapseCommand(List<object> args)
        {
            // args[0] is true for a collapse, args[1] the item.
            SummaryTreeViewItem item = args[1] as SummaryTreeViewItem;
            if (item != null)
            {
                item.IsItemExpanded = !(bool)args[0];
            }
        }

        private void onFilterChanged()
        {
            doSearchOperation();
        }

        /// <summary>
        /// Shows the items whose command name matches the search text (Module1.MatchesSearchText for
        /// the advanced options, else a plain part of the name) and whose command type is one of the
        /// chosen filter types; the other items are hidden, the parents of a shown item are shown.
        /// </summary>
        private void doSearchOperation()
        {
            bool searching = !string.IsNullOrWhiteSpace(SearchTextBoxString);
            bool filtering = SelectedFilterItems != null && SelectedFilterItems.Count > 0;
            foreach (SummaryTreeViewItem element in new List<SummaryTreeViewItem>(SummaryElements))
            {
                searchItem(element, searching, filtering);
            }
            IsSearchInProgress = Visibility.Collapsed;
            IsSearchCompleted = (searching || filtering) ? Visibility.Visible : Visibility.Collapsed;
        }

        private bool searchItem(SummaryTreeViewItem item, bool searching, bool filtering)
        {
            bool shown = matchesSearch(item, searching) && (!filtering || SelectedFilterItems.Contains(item.CommandType));
            bool childShown = false;
            if (item.ChildElements != null)
            {
                foreach (SummaryTreeViewItem child in item.ChildElements)
                {
                    childShown |= searchItem(child, searching, filtering);
                }
            }
            item.IsItemInCollapsedView = !(shown || childShown);
            return shown || childShown;
        }

        private bool matchesSearch(SummaryTreeViewItem item, bool searching)
        {
            if (!searching)
            {
                return true;
            }
            string name = item.CommandName ?? string.Empty;
            if (IsRegexChecked)
            {
                return Module1.MatchesSearchText(SearchTextBoxString, name, IsRegexChecked, IsMatchCaseChecked, IsMatchWordChecked);
            }
            StringComparison comparison = IsMatchCaseChecked ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            if (IsMatchWordChecked)
            {
                foreach (string word in name.Split(new[] { ' ', '\t', '=', ',', '/' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    if (string.Equals(word, SearchTextBoxString, comparison))
                    {
                        return true;
                    }
                }
                return false;
            }
            return name.IndexOf(SearchTextBoxString, comparison) >= 0;
        }
    }

    public partial class OVCWindowViewModel
    {
        public void onLaserOffGuide()
        {
            IsGuideOn = false;
            IsGuideDynamic = false;
            IsGuideOff = true;
        }

        public void onLaserOnGuide()
        {
            IsGuideOff = false;
            IsGuideDynamic = false;
            IsGuideOn = true;
        }

        public void onLaserDynamicGuide()
        {
            IsGuideOff = false;
            IsGuideOn = false;
            IsGuideDynamic = true;
        }

        private void onCancel()
        {
            CloseWindow();
            GC.KeepAlive(this);
        }

        /// <summary>
        /// Lays the rotation slider out over its width: one step per 10 pixels, each step a whole
        /// share of the angle (setIntervalMultiplier), the range plus or minus halfAngle.
        /// </summary>
        private unsafe void SetupSliderIntervals(double sliderWidth)
        {
            SliderActualWidth = sliderWidth;
            const int intervalValue = 10;
            double steps = Math.Max(1.0, sliderWidth / intervalValue);
            double multiplier = Math.Max(2.0, completeAngle / steps);
            setIntervalMultiplier(intervalValue, &multiplier);
            angleMultiplier = multiplier;
            MaxSliderValue = Math.Floor(halfAngle / multiplier);
            MinSliderValue = -MaxSliderValue;
        }
    }

    public partial class MSESelectionModeLabelViewModel
    {
        private bool okButtonEnabled = true;
        private bool applyAllButtonEnabled = true;

        public bool OKButtonEnabled
        {
            get { return okButtonEnabled; }
            set { okButtonEnabled = value; RaisePropertyChanged("OKButtonEnabled"); }
        }

        public bool ApplyAllButtonEnabled
        {
            get { return applyAllButtonEnabled; }
            set { applyAllButtonEnabled = value; RaisePropertyChanged("ApplyAllButtonEnabled"); }
        }
    }

    public partial class PrefixSuffixWindowViewModel
    {
        private bool isPrefix;
        private bool includeIndex;
        private bool isRename;

        public bool IsPrefix
        {
            get { return isPrefix; }
            set { isPrefix = value; RaisePropertyChanged("IsPrefix"); checkValidations(); }
        }

        public bool IncludeIndex
        {
            get { return includeIndex; }
            set { includeIndex = value; RaisePropertyChanged("IncludeIndex"); checkValidations(); }
        }

        public bool IsRename
        {
            get { return isRename; }
            set { isRename = value; RaisePropertyChanged("IsRename"); checkValidations(); }
        }
    }

}

namespace PcDmisViewModels.ManagedThicknessGage
{
    public partial class ThicknessGageViewModel
    {
        private void deletePointOfInterest(object index)
        {
            int position = System.Convert.ToInt32(index);
            if (position >= 0 && position < PointOfInterestItems.Count)
            {
                PointOfInterestItems.RemoveAt(position);
            }
        }

        private void refreshUIForPointsOfInterest()
        {
            RaisePropertyChanged("PointOfInterestItems");
        }
    }
}

namespace PcDmisViewModels.OfflineExecutionTimeResult
{
    using System;

    public partial class OfflineExecutionTimeResultViewModel
    {
        /// <summary>The execution time in the chosen format: 0 hh:mm:ss, 1 mm:ss, 2 seconds.</summary>
        public string DisplayExecutioTime
        {
            get
            {
                TimeSpan time = TimeSpan.FromSeconds(executionTimeInSeconds);
                switch (selectedTimeFormatIndex)
                {
                    case 1:
                        return string.Format("{0:00}:{1:00}", Math.Floor(time.TotalMinutes), time.Seconds);
                    case 2:
                        return Math.Round(executionTimeInSeconds).ToString();
                    default:
                        return string.Format("{0:00}:{1:00}:{2:00}", Math.Floor(time.TotalHours), time.Minutes, time.Seconds);
                }
            }
        }
    }
}

namespace PcDmisViewModels.ShoppingCart
{
    using System.IO;

    public partial class ShoppingCartViewModel
    {
        /// <summary>The list of countries that the online shop serves, beside this library.</summary>
        private string getEStoreCountriesXmlFileName()
        {
            return Path.Combine(Path.GetDirectoryName(typeof(ShoppingCartViewModel).Assembly.Location), "EStoreCountries.xml");
        }
    }
}

using Cannoli.v5_0.Base.ViewModels.Raw;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Helpers;
using PcDmisShared.Commands;
using PcDmisShared.Properties;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using System.Timers;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;
using System.Windows.Threading;

namespace PcDmisViewModels
{
	public partial class SummaryTreeViewModel : PcDmisShared.ViewModelBase, IPcDmisViewModelWithHook, System.IDisposable
	{
		private readonly SummaryTreeNativeHolder nativeLayer;

		private System.Action closeWindow;

		private readonly NativePropertyChangedContainer propertyChangedRegister;

		private RelayCommand cancelCommand;

		private RelayCommand doubleClickCommand;

		private RelayCommand markCommand;

		private RelayCommand mouseLeaveCommand;

		private RelayCommand peekWindowOnOffCommand;

		private RelayCommand textBoxSearchClearCommand;

		private RelayCommand fileHeaderCommand;

		private RelayCommand searchTextChangedCommand;

		private RelayCommand clearFilterCommand;

		private CustomCollection summaryElements;

		private IList<SummaryTreeViewItem> tempSummaryElements;

		private IList<SummaryTreeViewItem> previousShowStatusList;

		public bool haveAllCommandsLoaded;

		private RelayCommand executeCommand;

		public UIElement SearchTextBox;

		private DispatcherTimer peekWinDispatcherTimer;

		private SummaryTreeViewItem mouseHoverTreeViewItem;

		private RelayCommand<object> mouseEnter;

		public IList<SummaryTreeViewItem> SelectedGroupItemDuringExecution;

		private RelayCommand previewMouseKeyDownCommand;

		private bool isPeekWindowVisible;

		private bool isCheckedForSettingsToggleButton;

		private bool filterToggleButton;

		private bool isPeekWindowOn;

		private bool previousPeekWindowValue;

		private bool isPartProgramExecuting;

		private bool isPartProgramInSummaryMode;

		private bool isSelectBlock;

		private bool isSummaryElementsLoaded;

		private bool ignoreBringToView;

		private bool isRegexOn;

		private bool isMatchCaseChecked;

		private bool isMatchWordChecked;

		private bool isRegexEnabled;

		private bool isMatchWordEnabled;

		public Visibility isSearchInProgress;

		public Visibility isSearchCompleted;

		public Visibility isSearchOn;

		public Visibility isNormalSearch;

		public Visibility isAdvancedSearch;

		public Visibility isClearSearch;

		private SummaryTreeViewItem bringToViewItem;

		private SummaryTreeViewItem lastExecutedStatusItem;

		public string searchResults;

		public int searchCount;

		public bool IsScrollChanged;

		private ObservableCollection<object> selectedTreeViewItems;

		private RelayCommand<MouseEventArgs> previewMouseMoveCommand;

		private RelayCommand<DragEventArgs> dragEnterCommand;

		private RelayCommand<DragEventArgs> dropCommand;

		private RelayCommand<GiveFeedbackEventArgs> giveFeedbackCommand;

		private Point startPoint;

		private bool dragStart;

		private Window _dragdropWindow;

		private Task treeViewTask;

		private Task searchTask;

		private Task addTreeViewItemTask;

		private Point mouseHoverPoint;

		private ObservableCollection<object> tempSelectedTreeviewItems;

		private IMediator mediatorInstance;

		private RelayCommand<MouseButtonEventArgs> leftButtonDownCommand;

		private RelayCommand leftButtonUpCommand;

		private RelayCommand rightButtonDownCommand;

		private RelayCommand treeviewMouseLeaveCommand;

		private List<int> FilterList;

		private SummaryTreeViewItem dragOnDropedItem;

		private bool itemSelectionChanged;

		private SummaryTreeViewItem addedTreeItem;

		private RelayCommand<RoutedEventArgs> treeViewItemExpandedCommand;

		private RelayCommand<RoutedEventArgs> filterCheckedCommand;

		private RelayCommand<RoutedEventArgs> filterUnCheckedCommand;

		private string textEntered;

		public ObservableCollection<FilterDimension> filterItems;

		public List<int> _selectedFilterItems;

		private ValueType setFilterButton;

		private int caretIndex;

		private bool contextMenuOpened;

		private RelayCommand<ContextMenuEventArgs> commandContextMenuOpeningCommand;

		private RelayCommand<ContextMenuEventArgs> commandContextMenuClosingCommand;

		private string menuName;

		private CancellationTokenSource tokenSource;

		private CancellationTokenSource tokenSearchSource;

		private RelayCommand<SummaryTreeViewItem> graphElementCommand;

		private RelayCommand changeModeCommand;

		private double dpiX;

		private double dpiY;

		private bool isDualArm;

		private System.Timers.Timer searchTimer;

		private RelayCommand cutCommand;

		private RelayCommand copyCommand;

		private RelayCommand pasteCommand;

		private RelayCommand deleteCommand;

		private RelayCommand pathLinesCommand;

		private RelayCommand collisionDetectionCommand;

		private RelayCommand activeOffCommand;

		private RelayCommand activeOnCommand;

		private RelayCommand startingFaceMinusXCommand;

		private RelayCommand startingFacePlusXCommand;

		private RelayCommand startingFaceMinusYCommand;

		private RelayCommand startingFacePlusYCommand;

		private RelayCommand startingFaceMinusZCommand;

		private RelayCommand startingFacePlusZCommand;

		private RelayCommand startingFaceOffCommand;

		private RelayCommand endingFaceMinusXCommand;

		private RelayCommand endingFacePlusXCommand;

		private RelayCommand endingFaceMinusYCommand;

		private RelayCommand endingFacePlusYCommand;

		private RelayCommand endingFaceMinusZCommand;

		private RelayCommand endingFacePlusZCommand;

		private RelayCommand useTipVectorCommand;

		private RelayCommand endingFaceOffCommand;

		private RelayCommand executeFromCursorCommand;

		private RelayCommand executeBlockCommand;

		private RelayCommand editCommand;

		private RelayCommand centerInCADCommand;

		private RelayCommand highlightInCADCommand;

		private RelayCommand unhighlightInCADCommand;

		private RelayCommand moveProbeToFeatureCommand;

		private RelayCommand collapseGroupsCommand;

		private RelayCommand expandGroupsCommand;

		private RelayCommand dockingViewCommand;

		private RelayCommand updateNominalsFromCADCommand;

		private RelayCommand overrideFindNomsCommand;

		private RelayCommand resetMeasuredValuesToNominalCommand;

		private RelayCommand addCommand;

		private bool cutEnabled;

		private bool copyEnabled;

		private bool pasteEnabled;

		private bool deleteEnabled;

		private bool pathLinesEnabled;

		private bool checkPathLines;

		private bool collisionDetectionEnabled;

		private bool boundBoxItemEnabled;

		private bool executeFromCursorEnabled;

		private bool executeBlockEnabled;

		private bool editEnabled;

		private bool centerInCADEnabled;

		private bool highlightInCADEnabled;

		private bool moveProbeToFeatureEnabled;

		private bool groupEnabled;

		private bool dockingViewEnabled;

		private bool checkDockingView;

		private bool updateNominalsFromCADEnabled;

		private bool overrideFindNomsEnabled;

		private bool resetMeasuredValuesToNominalEnabled;

		private bool autoReset;

		private ObservableCollection<SummaryViewMenuItem> menuItems;

		private int ctrlShiftBtnFlag;

		private bool groupExpandNeedSelectionValidation;

		private bool ignoreSelectItem;

		private bool allowDispatcherSelection;

		private static bool stateChanged;

		private bool pageDownBool;

		private bool pageUpBool;

		public virtual System.Action CloseWindow
		{
			get
			{
				return closeWindow;
			}
			set
			{
				closeWindow = value;
			}
		}

		public unsafe virtual Presentation.PcDmisPresentationLayerBase* getPresentationBase()
		{
			return (Presentation.PcDmisPresentationLayerBase*)nativeLayer.GetNativePointer();
		}

		/// <summary>
		/// Window-message hook that handles no messages; it always returns zero.
		/// </summary>
		public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
		{
		    IntPtr result = new IntPtr(0);
		    GC.KeepAlive(this);
		    return result;
		}

		public virtual RelayCommand CancelCommand
		{
			get
			{
				return null;
			}
		}

		public virtual RelayCommand PreviewMouseKeyDownCommand
		{
			get
			{
				return previewMouseKeyDownCommand;
			}
		}

		public virtual RelayCommand<MouseButtonEventArgs> LeftButtonDownCommand
		{
			get
			{
				return leftButtonDownCommand;
			}
		}

		public virtual RelayCommand LeftButtonUpCommand
		{
			get
			{
				return leftButtonUpCommand;
			}
		}

		public virtual RelayCommand DoubleClickCommand
		{
			get
			{
				return doubleClickCommand;
			}
		}

		public virtual RelayCommand RightButtonDownCommand
		{
			get
			{
				return rightButtonDownCommand;
			}
		}

		public virtual RelayCommand TreeviewMouseLeaveCommand
		{
			get
			{
				return treeviewMouseLeaveCommand;
			}
		}

		public virtual RelayCommand ExecuteCommand
		{
			get
			{
				return executeCommand;
			}
		}

		public virtual RelayCommand Mark
		{
			get
			{
				return markCommand;
			}
		}

		public virtual RelayCommand MouseLeaveCommand
		{
			get
			{
				return mouseLeaveCommand;
			}
		}

		public virtual RelayCommand PeekWindowOnOffCommand
		{
			get
			{
				return peekWindowOnOffCommand;
			}
		}

		public virtual RelayCommand SearchTextBoxStringClear
		{
			get
			{
				return textBoxSearchClearCommand;
			}
		}

		public virtual RelayCommand FileHeaderCommand
		{
			get
			{
				return fileHeaderCommand;
			}
		}

		public virtual RelayCommand ClearFilter
		{
			get
			{
				return clearFilterCommand;
			}
		}

		public virtual RelayCommand SearchTextChanged
		{
			get
			{
				return searchTextChangedCommand;
			}
		}

		public SummaryTreeViewItem SelectedTreeViewItem
		{
			get
			{
				// The last entry in the list is the primary selection.
				if (SelectedTreeViewItems.Count == 0)
				{
					GC.KeepAlive(this);
					return null;
				}
				object result = SelectedTreeViewItems[SelectedTreeViewItems.Count - 1];
				GC.KeepAlive(this);
				return (SummaryTreeViewItem)result;
			}
		}

		public DispatcherTimer PeekWinDispatcherTimer
		{
			get
			{
				return peekWinDispatcherTimer;
			}
			set
			{
				peekWinDispatcherTimer = value;
			}
		}

		public Point MouseHoverPoint
		{
			get
			{
				return mouseHoverPoint;
			}
			set
			{
				mouseHoverPoint = value;
			}
		}

		public SummaryTreeViewItem MouseHoverTreeViewItem
		{
			get
			{
				return mouseHoverTreeViewItem;
			}
			set
			{
				mouseHoverTreeViewItem = value;
			}
		}

		public virtual RelayCommand<object> MouseEnter
		{
			get
			{
				return mouseEnter;
			}
		}

		public virtual bool IsPeekWindowVisible
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isPeekWindowVisible;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				isPeekWindowVisible = value;
			}
		}

		public virtual bool IsPeekWindowOn
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isPeekWindowOn;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				isPeekWindowOn = value;
				RaisePropertyChanged("IsPeekWindowOn");
			}
		}

		public virtual bool IsChecked
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isCheckedForSettingsToggleButton;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				isCheckedForSettingsToggleButton = value;
				RaisePropertyChanged("IsChecked");
			}
		}

		public virtual bool FilterIsChecked
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return filterToggleButton;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				filterToggleButton = value;
				RaisePropertyChanged("FilterIsChecked");
			}
		}

		public Visibility IsSearchInProgress
		{
			get
			{
				return isSearchInProgress;
			}
			set
			{
				isSearchInProgress = value;
				RaisePropertyChanged("IsSearchInProgress");
			}
		}

		public Visibility IsSearchCompleted
		{
			get
			{
				return isSearchCompleted;
			}
			set
			{
				isSearchCompleted = value;
				RaisePropertyChanged("IsSearchCompleted");
			}
		}

		public Visibility IsSearchOn
		{
			get
			{
				return isSearchOn;
			}
			set
			{
				isSearchOn = value;
				RaisePropertyChanged("IsSearchOn");
			}
		}

		public Visibility IsNormalSearch
		{
			get
			{
				return isNormalSearch;
			}
			set
			{
				isNormalSearch = value;
				RaisePropertyChanged("IsNormalSearch");
			}
		}

		public Visibility IsAdvancedSearch
		{
			get
			{
				return isAdvancedSearch;
			}
			set
			{
				isAdvancedSearch = value;
				RaisePropertyChanged("IsAdvancedSearch");
			}
		}

		public Visibility IsClearSearch
		{
			get
			{
				return isClearSearch;
			}
			set
			{
				isClearSearch = value;
				RaisePropertyChanged("IsClearSearch");
			}
		}

		public string SearchResults
		{
			get
			{
				return searchResults;
			}
			set
			{
				searchResults = value;
				RaisePropertyChanged("SearchResults");
			}
		}

		public ObservableCollection<object> SelectedTreeViewItems
		{
			get
			{
				return selectedTreeViewItems;
			}
			set
			{
				selectedTreeViewItems = value;
				RaisePropertyChanged("SelectedTreeViewItems");
			}
		}

		public CustomCollection SummaryElements
		{
			get
			{
				return summaryElements;
			}
		}

		public IList<SummaryTreeViewItem> TempSummaryElements
		{
			get
			{
				return tempSummaryElements;
			}
		}

		public bool IsPartProgramExecuting
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isPartProgramExecuting;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				isPartProgramExecuting = value;
				// Starting execution clears search and filter and turns the peek window off,
				// keeping the previous peek setting. Stopping restores that setting. Setting true
				// twice in a row overwrites the saved value with false.
				if (value == true)
				{
					clearSearchAndFilter();
					previousPeekWindowValue = IsPeekWindowOn;
					IsPeekWindowOn = false;
					foreach (SummaryTreeViewItem summaryElement in SummaryElements)
					{
						setIsExecutionStarted(summaryElement, value);
					}
				}
				else if (!value)
				{
					IsPeekWindowOn = previousPeekWindowValue;
				}
				RaisePropertyChanged("IsPartProgramExecuting");
			}
		}

		public bool IsPartProgramInSummaryMode
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isPartProgramInSummaryMode;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				if (isPartProgramInSummaryMode != value)
				{
					isPartProgramInSummaryMode = value;
					RaisePropertyChanged("IsPartProgramInSummaryMode");
				}
			}
		}

		public virtual bool IsRegexChecked
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isRegexOn;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				// Regex and match-word disable each other. Each setter flips the other's enabled
				// flag rather than setting it, so the two setters must be called in matched on/off
				// pairs.
				IsMatchWordEnabled = !IsMatchWordEnabled;
				isRegexOn = value;
				refreshSearchForRegex();
				RaisePropertyChanged("IsRegexChecked");
				// The advanced search view stays while any of regex, match case or match word is
				// on. The normal view comes back only when all three are off.
				if (value)
				{
					IsAdvancedSearch = Visibility.Visible;
					IsNormalSearch = Visibility.Collapsed;
				}
				else if (!IsMatchCaseChecked && !IsMatchWordChecked)
				{
					IsAdvancedSearch = Visibility.Collapsed;
					IsNormalSearch = Visibility.Visible;
				}
			}
		}

		public virtual bool IsRegexEnabled
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isRegexEnabled;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				isRegexEnabled = value;
				RaisePropertyChanged("IsRegexEnabled");
			}
		}

		public virtual bool IsMatchCaseChecked
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isMatchCaseChecked;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				isMatchCaseChecked = value;
				refreshSearchForRegex();
				RaisePropertyChanged("IsMatchCaseChecked");
				if (value)
				{
					IsAdvancedSearch = Visibility.Visible;
					IsNormalSearch = Visibility.Collapsed;
				}
				else if (!IsRegexChecked && !IsMatchWordChecked)
				{
					IsAdvancedSearch = Visibility.Collapsed;
					IsNormalSearch = Visibility.Visible;
				}
			}
		}

		public virtual bool IsMatchWordChecked
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isMatchWordChecked;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				IsRegexEnabled = !IsRegexEnabled;
				isMatchWordChecked = value;
				refreshSearchForRegex();
				RaisePropertyChanged("IsMatchWordChecked");
				if (value)
				{
					IsAdvancedSearch = Visibility.Visible;
					IsNormalSearch = Visibility.Collapsed;
				}
				else if (!IsRegexChecked && !IsMatchCaseChecked)
				{
					IsAdvancedSearch = Visibility.Collapsed;
					IsNormalSearch = Visibility.Visible;
				}
			}
		}

		public virtual bool IsMatchWordEnabled
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isMatchWordEnabled;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				isMatchWordEnabled = value;
				RaisePropertyChanged("IsMatchWordEnabled");
			}
		}

		public SummaryTreeViewItem BringToViewItem
		{
			get
			{
				return bringToViewItem;
			}
			set
			{
				if (bringToViewItem != value)
				{
					bringToViewItem = value;
					RaisePropertyChanged("BringToViewItem");
				}
			}
		}

		public virtual RelayCommand<MouseEventArgs> PreviewMouseMoveCommand
		{
			get
			{
				return previewMouseMoveCommand;
			}
		}

		public virtual RelayCommand<DragEventArgs> DragEnterCommand
		{
			get
			{
				return dragEnterCommand;
			}
		}

		public virtual RelayCommand<DragEventArgs> DropCommand
		{
			get
			{
				return dropCommand;
			}
		}

		public virtual RelayCommand<GiveFeedbackEventArgs> GiveFeedbackCommand
		{
			get
			{
				return giveFeedbackCommand;
			}
		}

		public virtual RelayCommand<RoutedEventArgs> TreeViewItemExpandedCommand
		{
			get
			{
				return treeViewItemExpandedCommand;
			}
		}

		public virtual RelayCommand<RoutedEventArgs> FilterUnCheckedCommand
		{
			get
			{
				return filterUnCheckedCommand;
			}
		}

		public virtual RelayCommand<RoutedEventArgs> FilterCheckedCommand
		{
			get
			{
				return filterCheckedCommand;
			}
		}

		public virtual RelayCommand<ContextMenuEventArgs> CommandContextMenuOpeningCommand
		{
			get
			{
				return commandContextMenuOpeningCommand;
			}
		}

		public virtual RelayCommand<ContextMenuEventArgs> CommandContextMenuClosingCommand
		{
			get
			{
				return commandContextMenuClosingCommand;
			}
		}

		public string MenuName
		{
			get
			{
				return menuName;
			}
			set
			{
				menuName = value;
				RaisePropertyChanged("MenuName");
			}
		}

		public virtual RelayCommand<SummaryTreeViewItem> GraphElement
		{
			get
			{
				return graphElementCommand;
			}
		}

		public virtual RelayCommand ChangeMode
		{
			get
			{
				return changeModeCommand;
			}
		}

		public bool IsSelectBlock
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isSelectBlock;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				if (isSelectBlock != value)
				{
					isSelectBlock = value;
					RaisePropertyChanged("IsSelectBlock");
				}
			}
		}

		public bool IsSummaryElementsLoaded
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isSummaryElementsLoaded;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				if (isSummaryElementsLoaded != value)
				{
					isSummaryElementsLoaded = value;
					RaisePropertyChanged("IsSummaryElementsLoaded");
				}
			}
		}

		public ObservableCollection<FilterDimension> FilterItems
		{
			get
			{
				return filterItems;
			}
			set
			{
				filterItems = value;
				RaisePropertyChanged("FilterItems");
			}
		}

		public void onClearFilter()
		{
			if (FilterItems != null)
			{
				// Null entries are skipped. Unchecking each entry drives onFilterUnchecked, which
				// removes its type from the filter list.
				foreach (FilterDimension filterItem in FilterItems)
				{
					if (filterItem != null)
					{
						filterItem.DimensionTypeCheckStatus = false;
					}
				}
			}
			GC.KeepAlive(this);
		}

		public List<int> SelectedFilterItems
		{
			get
			{
				return _selectedFilterItems;
			}
			set
			{
				_selectedFilterItems = value;
				onFilterChanged();
				// Assigning the list starts filtering at once, and SetFilterButton follows whether
				// the list is empty. The setter throws on null because Count is read.
				if (_selectedFilterItems.Count > 0)
				{
					SetFilterButton = true;
				}
				else
				{
					SetFilterButton = false;
				}
			}
		}

		public ValueType SetFilterButton
		{
			get
			{
				return setFilterButton;
			}
			set
			{
				setFilterButton = value;
				RaisePropertyChanged("SetFilterButton");
			}
		}

		public void populateFilterItems()
		{
			// Items are added in display order. Entries with SetSeperator draw a divider and have
			// no command type, and the null entries are skipped by onClearFilter.
			FilterDimension straightnessFilter = new FilterDimension();
			straightnessFilter.SetToggleButton = true;
			straightnessFilter.DimensionCommandType = 1100;
			straightnessFilter.DimensionName = "Straightness Dimension";
			FilterItems.Add(straightnessFilter);
			FilterDimension circularityFilter = new FilterDimension();
			circularityFilter.SetToggleButton = true;
			circularityFilter.DimensionCommandType = 1101;
			circularityFilter.DimensionName = "Circularity Dimension";
			FilterItems.Add(circularityFilter);
			FilterDimension separator1 = new FilterDimension();
			separator1.SetSeperator = true;
			FilterItems.Add(separator1);
			FilterDimension circularRunoutFilter = new FilterDimension();
			circularRunoutFilter.SetToggleButton = true;
			circularRunoutFilter.DimensionCommandType = 1117;
			circularRunoutFilter.DimensionName = "Circular Runout Dimension";
			FilterItems.Add(circularRunoutFilter);
			FilterDimension separator2 = new FilterDimension();
			separator2.SetSeperator = true;
			FilterItems.Add(separator2);
			FilterDimension angularityFilter = new FilterDimension();
			angularityFilter.SetToggleButton = true;
			angularityFilter.DimensionCommandType = 1112;
			angularityFilter.DimensionName = "Angularity Dimension";
			FilterItems.Add(angularityFilter);
			FilterDimension parallelismFilter = new FilterDimension();
			parallelismFilter.SetToggleButton = true;
			parallelismFilter.DimensionCommandType = 1104;
			parallelismFilter.DimensionName = "Parallelism Dimension";
			FilterItems.Add(parallelismFilter);
			FilterDimension separator3 = new FilterDimension();
			separator3.SetSeperator = true;
			FilterItems.Add(separator3);
			FilterDimension positionFilter = new FilterDimension();
			positionFilter.SetToggleButton = true;
			positionFilter.DimensionCommandType = 1200;
			positionFilter.DimensionName = "Position Dimension";
			FilterItems.Add(positionFilter);
			FilterDimension symmetryFilter = new FilterDimension();
			symmetryFilter.SetToggleButton = true;
			symmetryFilter.DimensionCommandType = 1115;
			symmetryFilter.DimensionName = "Symmetry Dimension";
			FilterItems.Add(symmetryFilter);
			FilterDimension separator4 = new FilterDimension();
			separator4.SetSeperator = true;
			FilterItems.Add(separator4);
			FilterDimension profileLineFilter = new FilterDimension();
			profileLineFilter.SetToggleButton = true;
			profileLineFilter.DimensionCommandType = 1118;
			profileLineFilter.DimensionName = "Profile Line Dimension";
			FilterItems.Add(profileLineFilter);
			FilterDimension separator5 = new FilterDimension();
			separator5.SetSeperator = true;
			FilterItems.Add(separator5);
			FilterDimension distanceFilter = new FilterDimension();
			distanceFilter.SetToggleButton = true;
			distanceFilter.DimensionCommandType = 1107;
			distanceFilter.DimensionName = "Distance Dimension";
			FilterItems.Add(distanceFilter);
			FilterDimension angleFilter = new FilterDimension();
			angleFilter.SetToggleButton = true;
			angleFilter.DimensionCommandType = 1109;
			angleFilter.DimensionName = "Angle Dimension";
			FilterItems.Add(angleFilter);
			FilterDimension coaxialityFilter = new FilterDimension();
			coaxialityFilter.SetToggleButton = true;
			coaxialityFilter.DimensionCommandType = 1114;
			coaxialityFilter.DimensionName = "Coaxiality Dimension";
			FilterItems.Add(coaxialityFilter);
			FilterDimension flatnessFilter = new FilterDimension();
			flatnessFilter.SetToggleButton = true;
			flatnessFilter.DimensionCommandType = 1102;
			flatnessFilter.DimensionName = "Flatness Dimension";
			FilterItems.Add(flatnessFilter);
			FilterDimension cylindricityFilter = new FilterDimension();
			cylindricityFilter.SetToggleButton = true;
			cylindricityFilter.DimensionCommandType = 1116;
			cylindricityFilter.DimensionName = "Cylindricity Dimension";
			FilterItems.Add(cylindricityFilter);
			FilterDimension separator6 = new FilterDimension();
			separator6.SetSeperator = true;
			FilterItems.Add(separator6);
			FilterDimension totalRunoutFilter = new FilterDimension();
			totalRunoutFilter.SetToggleButton = true;
			totalRunoutFilter.DimensionCommandType = 1110;
			totalRunoutFilter.DimensionName = "Total Runout Dimension";
			FilterItems.Add(totalRunoutFilter);
			FilterDimension separator7 = new FilterDimension();
			separator7.SetSeperator = true;
			FilterItems.Add(separator7);
			FilterDimension perpendicularityFilter = new FilterDimension();
			perpendicularityFilter.SetToggleButton = true;
			perpendicularityFilter.DimensionCommandType = 1103;
			perpendicularityFilter.DimensionName = "Perpendicularity Dimension";
			FilterItems.Add(perpendicularityFilter);
			FilterItems.Add(null);
			FilterDimension separator8 = new FilterDimension();
			separator8.SetSeperator = true;
			FilterItems.Add(separator8);
			FilterDimension concentricityFilter = new FilterDimension();
			concentricityFilter.SetToggleButton = true;
			concentricityFilter.DimensionCommandType = 1111;
			concentricityFilter.DimensionName = "Concentricity Dimension";
			FilterItems.Add(concentricityFilter);
			FilterItems.Add(null);
			FilterDimension separator9 = new FilterDimension();
			separator9.SetSeperator = true;
			FilterItems.Add(separator9);
			FilterDimension profileSurfaceFilter = new FilterDimension();
			profileSurfaceFilter.SetToggleButton = true;
			profileSurfaceFilter.DimensionCommandType = 1105;
			profileSurfaceFilter.DimensionName = "Profile Surface Dimension";
			FilterItems.Add(profileSurfaceFilter);
			FilterDimension separator10 = new FilterDimension();
			separator10.SetSeperator = true;
			FilterItems.Add(separator10);
			FilterDimension locationFilter = new FilterDimension();
			locationFilter.SetToggleButton = true;
			locationFilter.DimensionCommandType = 1000;
			locationFilter.DimensionName = "Location Dimension";
			FilterItems.Add(locationFilter);
			FilterDimension sizeFilter = new FilterDimension();
			sizeFilter.SetToggleButton = true;
			sizeFilter.DimensionCommandType = 1321;
			sizeFilter.DimensionName = "Size Dimension";
			FilterItems.Add(sizeFilter);
			FilterDimension manualKeyInFilter = new FilterDimension();
			manualKeyInFilter.SetToggleButton = true;
			manualKeyInFilter.DimensionCommandType = 1113;
			manualKeyInFilter.DimensionName = "Manual Key-In Dimension";
			FilterItems.Add(manualKeyInFilter);
			GC.KeepAlive(this);
		}

		public void refreshSearchForRegex()
		{
			IsSearchInProgress = Visibility.Visible;
			IsSearchOn = Visibility.Visible;
			IsSearchCompleted = Visibility.Collapsed;
			// Notification is turned off while collapsed-view flags are cleared across the tree,
			// so the UI is not updated once per item. The FindAll result is not used; the
			// predicate is called for its side effect.
			SummaryTreeViewItem.suppressNotification = true;
			List<SummaryTreeViewItem> list = new List<SummaryTreeViewItem>(SummaryElements);
			Predicate<SummaryTreeViewItem> match = clearSearchOrFilterPredicate;
			list.FindAll(match);
			SummaryTreeViewItem.suppressNotification = false;
			doSearchOperation();
		}

		public string SearchTextBoxString
		{
			get
			{
				return textEntered;
			}
			set
			{
				textEntered = value;
				RaisePropertyChanged("SearchTextBoxString");
			}
		}

		public int TextBoxCaret
		{
			get
			{
				return caretIndex;
			}
			set
			{
				caretIndex = value;
				RaisePropertyChanged("TextBoxCaret");
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool addTreeViewItem(SummaryTreeViewItem item, ObservableCollection<SummaryTreeViewItem> elementsList, ulong hRefItem)
		{
			if (elementsList == null)
			{
				return false;
			}
			foreach (SummaryTreeViewItem elements in elementsList)
			{
				if (item.hParent == elements.hItem)
				{
					if (elements.ChildElements == null)
					{
						elements.ChildElements = new ObservableCollection<SummaryTreeViewItem>();
						elements.ChildElements.CollectionChanged += OnCollectionChanged;
					}
					// Two reserved hRefItem values choose the position: one appends to the end and
					// the other inserts at index 0. Any other value is looked up as a reference
					// item, and the new item goes right after it.
					if (hRefItem == 18446744073709486082u)
					{
						elements.ChildElements.Add(item);
					}
					else if (hRefItem == 18446744073709486081u)
					{
						elements.ChildElements.Insert(0, item);
					}
					else
					{
						addAfterReferenceCmd(item, elements.ChildElements, hRefItem);
					}
					GC.KeepAlive(this);
					return true;
				}
				if (elements.ChildElements != null && addTreeViewItem(item, elements.ChildElements, hRefItem))
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			GC.KeepAlive(this);
			return false;
		}

		public ulong addTreeViewItem(SummaryTreeViewItem item, ulong hRefItem)
		{
			// Search and filter are cleared first so that the new item is not added into a tree
			// that is partly hidden.
			clearSearchAndFilter();
			// An item whose hParent equals this reserved value is top-level and goes into
			// summaryElements itself. Any other value is searched for as a parent handle.
			if (item.hParent != 18446744073709486080u)
			{
				foreach (SummaryTreeViewItem summaryElement in summaryElements)
				{
					if (item.hParent == summaryElement.hItem)
					{
						if (summaryElement.ChildElements == null)
						{
							summaryElement.ChildElements = new ObservableCollection<SummaryTreeViewItem>();
							summaryElement.ChildElements.CollectionChanged += OnCollectionChanged;
						}
						if (hRefItem == 18446744073709486082u)
						{
							summaryElement.ChildElements.Add(item);
						}
						else if (hRefItem == 18446744073709486081u)
						{
							summaryElement.ChildElements.Insert(0, item);
						}
						else
						{
							addAfterReferenceCmd(item, summaryElement.ChildElements, hRefItem);
						}
						GC.KeepAlive(this);
						return item.hItem;
					}
					if (summaryElement.ChildElements != null && addTreeViewItem(item, summaryElement.ChildElements, hRefItem))
					{
						GC.KeepAlive(this);
						return item.hItem;
					}
				}
				// If no parent is found, the item is not added anywhere, yet its handle is still
				// returned.
				return item.hItem;
			}
			if (hRefItem == 18446744073709486082u)
			{
				summaryElements.Add(item);
			}
			else if (hRefItem == 18446744073709486081u)
			{
				summaryElements.Insert(0, item);
			}
			else
			{
				addAfterReferenceCmd(item, hRefItem);
			}
			return item.hItem;
		}

		public ulong loadTreeViewItem(SummaryTreeViewItem item, ulong hRefItem)
		{
			// This mirrors addTreeViewItem but builds tempSummaryElements while loading is in
			// progress, and it does not clear search or filter.
			if (item.hParent != 18446744073709486080u)
			{
				foreach (SummaryTreeViewItem tempSummaryElement in tempSummaryElements)
				{
					if (item.hParent == tempSummaryElement.hItem)
					{
						if (tempSummaryElement.ChildElements == null)
						{
							tempSummaryElement.ChildElements = new ObservableCollection<SummaryTreeViewItem>();
							tempSummaryElement.ChildElements.CollectionChanged += OnCollectionChanged;
						}
						if (hRefItem == 18446744073709486082u)
						{
							tempSummaryElement.ChildElements.Add(item);
						}
						else if (hRefItem == 18446744073709486081u)
						{
							tempSummaryElement.ChildElements.Insert(0, item);
						}
						else
						{
							addAfterReferenceCmd(item, tempSummaryElement.ChildElements, hRefItem);
						}
						GC.KeepAlive(this);
						return item.hItem;
					}
					if (tempSummaryElement.ChildElements != null && addTreeViewItem(item, tempSummaryElement.ChildElements, hRefItem))
					{
						GC.KeepAlive(this);
						return item.hItem;
					}
				}
				return item.hItem;
			}
			if (hRefItem == 18446744073709486082u)
			{
				tempSummaryElements.Add(item);
			}
			else if (hRefItem == 18446744073709486081u)
			{
				tempSummaryElements.Insert(0, item);
			}
			else
			{
				// This overload picks summaryElements or tempSummaryElements from
				// haveAllCommandsLoaded, not from the list this method fills.
				addAfterReferenceCmd(item, hRefItem);
			}
			return item.hItem;
		}

		public void setAllCommandsLoadStatus([MarshalAs(UnmanagedType.U1)] bool val)
		{
			// Once haveAllCommandsLoaded is true, this call does nothing. The move from
			// tempSummaryElements to summaryElements is started at most once.
			if (haveAllCommandsLoaded != true)
			{
				haveAllCommandsLoaded = val;
				if (val)
				{
					// A new token source is made for each completed load.
					// deleteAllSummaryViewItems cancels through it only while the load task is
					// still running.
					CancellationTokenSource cancellationTokenSource = (tokenSource = new CancellationTokenSource());
					CancellationToken token = cancellationTokenSource.Token;
					// updateUserInterface runs on a pool thread and pushes each temp item to the
					// UI thread one at a time at SystemIdle priority. The continuation runs only
					// when that loop ends without cancellation.
					treeViewTask = Task.Factory.StartNew(updateUserInterface, token);
					treeViewTask.ContinueWith(postLoadingSummaryViewItems, token);
				}
				GC.KeepAlive(this);
			}
		}

		public void setIsExecutionStarted(SummaryTreeViewItem item, [MarshalAs(UnmanagedType.U1)] bool value)
		{
			// When execution starts, the pointer is always shown. When it stops, the pointer stays
			// shown only if the host reports the execution as cancelled.
#if NATIVE_HOST // left out: whether an execution was cancelled, and the reset, are the host's (native presentation logic)
			bool isExecutionCancelled = ((!value) ? getIsExecutionCancelled() : value);
#else
			bool isExecutionCancelled = value;
#endif
			item.IsExecutingPointerOn = isExecutionCancelled;
			item.IsExecutionModeOn = value;
			item.IsDualArm = isDualArm;
			if (item.IsModeButtonVisible)
			{
				// Only items that show a mode button have their status reset to the default at
				// each start or stop.
				item.ExecutingCommandStatus = CommandExecutionStatus.CommandDefault;
			}
			if (item.ChildElements != null)
			{
				foreach (SummaryTreeViewItem childElement in item.ChildElements)
				{
					setIsExecutionStarted(childElement, value);
				}
			}
			GC.KeepAlive(this);
		}

		public void setPartProgramExecutionSummaryView([MarshalAs(UnmanagedType.U1)] bool executionStatus)
		{
			// The selection is copied into tempSelectedTreeviewItems before it is cleared, so it
			// can be restored when execution ends.
			if (executionStatus && SelectedTreeViewItems.Count > 0)
			{
				saveTreeviewItemsBeforeExecution();
				removeSelectedTreeViewItems();
			}
			IsPartProgramExecuting = executionStatus;
		}

		public void saveTreeviewItemsBeforeExecution()
		{
			tempSelectedTreeviewItems.Clear();
			foreach (object selectedTreeViewItem in SelectedTreeViewItems)
			{
				tempSelectedTreeviewItems.Add(selectedTreeViewItem);
			}
			GC.KeepAlive(this);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool getPartProgramExecutionSummaryView()
		{
			return IsPartProgramExecuting;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool isSearchTextBoxKeyBoardFocused()
		{
			bool isFocused = SearchTextBox.IsFocused;
			GC.KeepAlive(this);
			return isFocused;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool isSearchOrFilterActive([MarshalAs(UnmanagedType.U1)] bool clearSearchOrFilter)
		{
			if (clearSearchOrFilter)
			{
				clearSearchAndFilter();
			}
			int result;
			// Search counts as active when the text has any non-blank character or at least one
			// filter type is chosen.
			if (string.IsNullOrWhiteSpace(SearchTextBoxString) && SelectedFilterItems.Count <= 0)
			{
				result = 0;
			}
			else
			{
				result = 1;
			}
			GC.KeepAlive(this);
			return result != 0;
		}

		public void handleLeftAndRightArrowForSearch()
		{
			if (!SearchTextBox.IsFocused)
			{
				return;
			}
			if (Keyboard.IsKeyDown(Key.Left))
			{
				if (TextBoxCaret > 0)
				{
					TextBoxCaret--;
				}
			}
			else if (Keyboard.IsKeyDown(Key.Right))
			{
				// There is no upper bound here, so the caret index can pass the text length.
				TextBoxCaret++;
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool deleteTreeViewItem(ulong hTreeItem)
		{
			foreach (SummaryTreeViewItem selectedTreeViewItem in SelectedTreeViewItems)
			{
				if (selectedTreeViewItem.hItem == hTreeItem)
				{
					// The loop stops right after Remove, because changing the collection while
					// enumerating would throw on the next step.
					SelectedTreeViewItems.Remove(selectedTreeViewItem);
					break;
				}
			}
			// After loading, deletion uses the recursive overload on summaryElements. Before that,
			// the temp list is handled here so the item's neighbour can be selected.
			if (haveAllCommandsLoaded == true)
			{
				return deleteTreeViewItem(summaryElements, hTreeItem);
			}
			int index = default(int);
			SummaryTreeViewItem summaryTreeViewItem = default(SummaryTreeViewItem);
			foreach (SummaryTreeViewItem tempSummaryElement in tempSummaryElements)
			{
				if (tempSummaryElement.hItem == hTreeItem)
				{
					// The next item to select is the next sibling, or the previous one when the
					// item is last. A single remaining item hands the selection to its parent. For
					// example, deleting index 2 of 3 selects index 1.
					if (tempSummaryElements.Count == 1)
					{
						summaryTreeViewItem = getItem(tempSummaryElement.hParent);
					}
					else
					{
						index = tempSummaryElements.IndexOf(tempSummaryElement);
						if (index < tempSummaryElements.Count - 1)
						{
							summaryTreeViewItem = tempSummaryElements[index + 1];
						}
						else
						{
							summaryTreeViewItem = tempSummaryElements[index - 1];
						}
					}
					// The handle is freed before removal. No code after this point may use
					// tempSummaryElement.hItem as a handle.
					freeItemHandle(tempSummaryElement);
					tempSummaryElements.Remove(tempSummaryElement);
					// Callers that move items, such as updateParentOfGroupChildItems, set
					// ignoreSelectItem so that this step does not change the selection.
					if (!ignoreSelectItem)
					{
						selectItem(summaryTreeViewItem, usingDispatcher: false);
					}
					GC.KeepAlive(this);
					return true;
				}
				if (tempSummaryElement.ChildElements != null && deleteTreeViewItem(tempSummaryElement.ChildElements, hTreeItem))
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			GC.KeepAlive(this);
			return false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool deleteTreeViewItemUsingDispatcher(ulong hTreeItem)
		{
			// Calls that were queued through the dispatcher can arrive after the native layer is
			// gone. This check skips them in that case.
			if (!nativeLayer.IsDisposed())
			{
				GC.KeepAlive(this);
				return deleteTreeViewItem(hTreeItem);
			}
			return false;
		}

		private string getItemText(ObservableCollection<SummaryTreeViewItem> elementsList, ulong hTreeItem)
		{
			foreach (SummaryTreeViewItem elements in elementsList)
			{
				if (elements.hItem == hTreeItem)
				{
					string commandName = elements.CommandName;
					GC.KeepAlive(this);
					return commandName;
				}
				if (elements.ChildElements == null)
				{
					continue;
				}
				string itemText = getItemText(elements.ChildElements, hTreeItem);
				if (itemText != null)
				{
					GC.KeepAlive(this);
					return itemText;
				}
			}
			GC.KeepAlive(this);
			return null;
		}

		public string getItemText(ulong hTreeItem)
		{
			if (haveAllCommandsLoaded == true)
			{
				foreach (SummaryTreeViewItem summaryElement in summaryElements)
				{
					if (summaryElement.hItem == hTreeItem)
					{
						string commandName = summaryElement.CommandName;
						GC.KeepAlive(this);
						return commandName;
					}
					if (summaryElement.ChildElements == null)
					{
						continue;
					}
					string itemText = getItemText(summaryElement.ChildElements, hTreeItem);
					if (itemText != null)
					{
						GC.KeepAlive(this);
						return itemText;
					}
				}
			}
			else
			{
				foreach (SummaryTreeViewItem tempSummaryElement in tempSummaryElements)
				{
					if (tempSummaryElement.hItem == hTreeItem)
					{
						string commandName = tempSummaryElement.CommandName;
						GC.KeepAlive(this);
						return commandName;
					}
					if (tempSummaryElement.ChildElements == null)
					{
						continue;
					}
					string itemText = getItemText(tempSummaryElement.ChildElements, hTreeItem);
					if (itemText != null)
					{
						GC.KeepAlive(this);
						return itemText;
					}
				}
			}
			GC.KeepAlive(this);
			// When nothing is found, this returns an empty string, unlike the private overload,
			// which returns null.
			return "";
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool setItemText(string newString, ObservableCollection<SummaryTreeViewItem> elementsList, ulong hTreeItem)
		{
			foreach (SummaryTreeViewItem elements in elementsList)
			{
				if (elements.hItem == hTreeItem)
				{
					elements.CommandName = newString;
					GC.KeepAlive(this);
					return true;
				}
				if (elements.ChildElements != null && setItemText(newString, elements.ChildElements, hTreeItem))
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			GC.KeepAlive(this);
			return false;
		}

		public void setItemText(string newString, ulong hTreeItem)
		{
			if (haveAllCommandsLoaded == true)
			{
				foreach (SummaryTreeViewItem summaryElement in summaryElements)
				{
					if (summaryElement.hItem == hTreeItem)
					{
						if (summaryElement.CommandName != newString)
						{
							clearSearchAndFilter();
							// The same null-then-set step forces a bring-into-view even when the
							// renamed item is already the target.
							BringToViewItem = null;
							BringToViewItem = summaryElement;
						}
						summaryElement.CommandName = newString;
						GC.KeepAlive(this);
						break;
					}
					if (summaryElement.ChildElements != null && setItemText(newString, summaryElement.ChildElements, hTreeItem))
					{
						GC.KeepAlive(this);
						break;
					}
				}
			}
			else
			{
				foreach (SummaryTreeViewItem tempSummaryElement in tempSummaryElements)
				{
					if (tempSummaryElement.hItem == hTreeItem)
					{
						tempSummaryElement.CommandName = newString;
						GC.KeepAlive(this);
						break;
					}
					if (tempSummaryElement.ChildElements != null && setItemText(newString, tempSummaryElement.ChildElements, hTreeItem))
					{
						GC.KeepAlive(this);
						break;
					}
				}
			}
			GC.KeepAlive(this);
		}

		public void updateExecutionStatus(ulong hItem, int status, ObservableCollection<SummaryTreeViewItem> treeViewItems)
		{
			CommandExecutionStatus executionStatus = (CommandExecutionStatus)status;
			if (status == 1 || status == 2)
			{
				ulong prevSiblingItem = getPrevSiblingItem(hItem);
				SummaryTreeViewItem item = getItem(prevSiblingItem);
				if (item != null && item.ExecutingCommandStatus == CommandExecutionStatus.CommandExecuting)
				{
					item.ExecutingCommandStatus = CommandExecutionStatus.CommandExecuted;
				}
			}
			// The last item whose status was set is cached. A second update for the same handle
			// then skips the tree walk and clears the cache.
			SummaryTreeViewItem summaryTreeViewItem = lastExecutedStatusItem;
			if (summaryTreeViewItem != null && summaryTreeViewItem.hItem == hItem)
			{
				summaryTreeViewItem.ExecutingCommandStatus = (CommandExecutionStatus)status;
				lastExecutedStatusItem = null;
			}
			else
			{
				foreach (SummaryTreeViewItem treeViewItem in treeViewItems)
				{
					if (treeViewItem.hItem == hItem)
					{
						treeViewItem.ExecutingCommandStatus = executionStatus;
						lastExecutedStatusItem = treeViewItem;
						break;
					}
					// This recursion returns nothing, so the loop keeps scanning later siblings
					// even after a match inside a child list.
					if (treeViewItem.ChildElements != null)
					{
						updateExecutionStatus(hItem, status, treeViewItem.ChildElements);
					}
				}
				GC.KeepAlive(this);
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool setItemData(ulong hTreeItem, ObservableCollection<SummaryTreeViewItem> elementsList, ulong itemData)
		{
			if (elementsList == null)
			{
				return false;
			}
			foreach (SummaryTreeViewItem elements in elementsList)
			{
				if (elements.hItem == hTreeItem)
				{
					elements.itemData = itemData;
					GC.KeepAlive(this);
					return true;
				}
				if (elements.ChildElements != null && setItemData(hTreeItem, elements.ChildElements, itemData))
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			GC.KeepAlive(this);
			return false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool setItemData(ulong hTreeItem, ulong itemData)
		{
			if (haveAllCommandsLoaded == true)
			{
				return setItemData(hTreeItem, summaryElements, itemData);
			}
			foreach (SummaryTreeViewItem tempSummaryElement in tempSummaryElements)
			{
				if (tempSummaryElement.hItem == hTreeItem)
				{
					tempSummaryElement.itemData = itemData;
					GC.KeepAlive(this);
					return true;
				}
				if (tempSummaryElement.ChildElements != null && setItemData(hTreeItem, tempSummaryElement.ChildElements, itemData))
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			GC.KeepAlive(this);
			return false;
		}

		public ulong getItemData(ulong hTreeItem)
		{
			// Unknown handles give 0.
			long result = 0L;
			SummaryTreeViewItem item = getItem(hTreeItem);
			if (item != null)
			{
				result = (long)item.itemData;
			}
			return (ulong)result;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private unsafe bool getParentItem(ObservableCollection<SummaryTreeViewItem> elementsList, ulong* hParent, ulong hTreeItem)
		{
			foreach (SummaryTreeViewItem elements in elementsList)
			{
				if (elements.hItem == hTreeItem)
				{
					ulong hParentItem;
					// Top-level items report 0 as their parent, not the reserved root value.
					if (elements.hParent != 18446744073709486080u)
					{
						hParentItem = elements.hParent;
					}
					else
					{
						hParentItem = 0uL;
					}
					*hParent = hParentItem;
					GC.KeepAlive(this);
					return true;
				}
				if (elements.ChildElements != null && getParentItem(elements.ChildElements, hParent, hTreeItem))
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			GC.KeepAlive(this);
			return false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private unsafe bool getPrevSiblingItem(ObservableCollection<SummaryTreeViewItem> elementsList, ulong* hSiblingItem, ulong hTreeItem)
		{
			int index = 0;
			if (0 < elementsList.Count)
			{
				while (true)
				{
					if (elementsList[index].hItem == hTreeItem)
					{
						ulong hPrevItem;
						if (index > 0)
						{
							hPrevItem = elementsList[index - 1].hItem;
						}
						else
						{
							// 0 means the item is first in its list.
							hPrevItem = 0uL;
						}
						*hSiblingItem = hPrevItem;
						return true;
					}
					if (elementsList[index].ChildElements != null && getPrevSiblingItem(elementsList[index].ChildElements, hSiblingItem, hTreeItem))
					{
						// This exits with true because the nested search found the item and
						// already set the output.
						break;
					}
					index++;
					if (index >= elementsList.Count)
					{
						GC.KeepAlive(this);
						return false;
					}
				}
				return true;
			}
			GC.KeepAlive(this);
			return false;
		}

		public SummaryTreeViewItem getNextVisibleTreeItem(ulong hTreeItem)
		{
			SummaryTreeViewItem item;
			if ((item = getItem(hTreeItem)) == null)
			{
				return null;
			}
			// For an expanded group, the next visible item is its first child. Otherwise it is the
			// next sibling, or the next sibling of the nearest ancestor that has one.
			if (item.ChildElements != null && item.ChildElements.Count != 0 && item.IsItemExpanded)
			{
				SummaryTreeViewItem result = item.ChildElements[0];
				GC.KeepAlive(this);
				return result;
			}
			SummaryTreeViewItem nextSiblingTreeItem;
			if ((nextSiblingTreeItem = getNextSiblingTreeItem(hTreeItem)) == null && item.hParent != 18446744073709486080u)
			{
				ulong hAncestor = hTreeItem;
				while (hAncestor != 0)
				{
					hAncestor = getParentItem(hAncestor);
					nextSiblingTreeItem = getNextSiblingTreeItem(hAncestor);
					if (nextSiblingTreeItem != null)
					{
						break;
					}
				}
			}
			return nextSiblingTreeItem;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool getNextSiblingTreeItem(ObservableCollection<SummaryTreeViewItem> elementsList, ref SummaryTreeViewItem hNextSiblingItem, ulong hTreeItem)
		{
			int index = 0;
			if (0 < elementsList.Count)
			{
				while (true)
				{
					if (elementsList[index].hItem == hTreeItem)
					{
						SummaryTreeViewItem summaryTreeViewItem;
						if (index < elementsList.Count - 1)
						{
							summaryTreeViewItem = elementsList[index + 1];
						}
						else
						{
							// A null result with a return of true means the item was found but is
							// last in its list.
							summaryTreeViewItem = null;
						}
						hNextSiblingItem = summaryTreeViewItem;
						return true;
					}
					if (elementsList[index].ChildElements != null && getNextSiblingTreeItem(elementsList[index].ChildElements, ref hNextSiblingItem, hTreeItem))
					{
						break;
					}
					index++;
					if (index >= elementsList.Count)
					{
						GC.KeepAlive(this);
						return false;
					}
				}
				return true;
			}
			GC.KeepAlive(this);
			return false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private unsafe bool getChildItem(ObservableCollection<SummaryTreeViewItem> elementsList, ulong* hChildItem, ulong hTreeItem)
		{
			foreach (SummaryTreeViewItem elements in elementsList)
			{
				if (elements.hItem == hTreeItem)
				{
					ulong hFirstChild;
					if (elements.ChildElements != null && elements.ChildElements.Count > 0)
					{
						hFirstChild = elements.ChildElements[0].hItem;
					}
					else
					{
						hFirstChild = 0uL;
					}
					*hChildItem = hFirstChild;
					GC.KeepAlive(this);
					return true;
				}
				if (elements.ChildElements != null && getChildItem(elements.ChildElements, hChildItem, hTreeItem))
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			GC.KeepAlive(this);
			return false;
		}

		public ulong getRootItem()
		{
			if (haveAllCommandsLoaded == true)
			{
				if (summaryElements.Count > 0)
				{
					ulong hItem = summaryElements[0].hItem;
					GC.KeepAlive(this);
					return hItem;
				}
			}
			else if (tempSummaryElements.Count > 0)
			{
				ulong hItem = tempSummaryElements[0].hItem;
				GC.KeepAlive(this);
				return hItem;
			}
			GC.KeepAlive(this);
			return 0uL;
		}

		public ulong getPrevVisibleItem(ulong hTreeItem)
		{
			SummaryTreeViewItem item;
			if ((item = getItem(hTreeItem)) == null)
			{
				return 0uL;
			}
			ulong hPrevVisible = getPrevSiblingItem(hTreeItem);
			if (hPrevVisible == 0)
			{
				// A top-level item with no previous sibling returns 0, meaning there is none.
				hPrevVisible = ((item.hParent != 18446744073709486080u) ? getParentItem(hTreeItem) : 0);
			}
			else
			{
				if ((item = getItem(hPrevVisible)) == null)
				{
					return 0uL;
				}
				if (item.ChildElements != null)
				{
					// The previous visible item is the deepest last descendant of the previous
					// sibling, going down only through expanded groups.
					while (item.ChildElements.Count > 0 && item.IsItemExpanded)
					{
						item = item.ChildElements[item.ChildElements.Count - 1];
						if (item.ChildElements == null)
						{
							break;
						}
					}
				}
				hPrevVisible = item.hItem;
			}
			GC.KeepAlive(this);
			return hPrevVisible;
		}

		public void expand([MarshalAs(UnmanagedType.U1)] bool collapse, ulong hTreeItem)
		{
			// Before loading finishes, the expand state goes to the temp tree, which
			// updateUserInterface moves across later.
			if (!haveAllCommandsLoaded)
			{
				setTempExpandStatus(collapse, hTreeItem, tempSummaryElements);
			}
			else
			{
				setExpandStatus(collapse, hTreeItem, summaryElements);
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool setExpandStatus([MarshalAs(UnmanagedType.U1)] bool expandState, ulong hTreeItem, ObservableCollection<SummaryTreeViewItem> summaryElementsCollection)
		{
			bool found = false;
			foreach (SummaryTreeViewItem item in summaryElementsCollection)
			{
				if (hTreeItem == item.hItem)
				{
					// True is returned without a write when the state already matches, so callers
					// cannot tell whether anything changed.
					if (item.IsItemExpanded == expandState)
					{
						GC.KeepAlive(this);
						return true;
					}
					item.IsItemExpanded = expandState;
					// PreviousIsItemExpanded is kept equal to the new state so that the view's
					// expand event is not sent back.
					item.PreviousIsItemExpanded = expandState;
					found = true;
					break;
				}
				if (item.ChildElements != null)
				{
					found = setExpandStatus(expandState, hTreeItem, item.ChildElements);
					if (found)
					{
						break;
					}
				}
			}
			GC.KeepAlive(this);
			return found;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool setTempExpandStatus([MarshalAs(UnmanagedType.U1)] bool expandState, ulong hTreeItem, IList<SummaryTreeViewItem> tempSummaryElementsList)
		{
			bool found = false;
			foreach (SummaryTreeViewItem tempSummaryElements in tempSummaryElementsList)
			{
				if (hTreeItem == tempSummaryElements.hItem)
				{
					if (tempSummaryElements.IsItemExpanded == expandState)
					{
						GC.KeepAlive(this);
						return true;
					}
					tempSummaryElements.IsItemExpanded = expandState;
					tempSummaryElements.PreviousIsItemExpanded = expandState;
					found = true;
					break;
				}
				if (tempSummaryElements.ChildElements != null)
				{
					found = setTempExpandStatus(expandState, hTreeItem, tempSummaryElements.ChildElements);
					if (found)
					{
						break;
					}
				}
			}
			GC.KeepAlive(this);
			return found;
		}

		public void setLoopedItemStatus([MarshalAs(UnmanagedType.U1)] bool expandState, ulong hTreeItem)
		{
			setLoopedItemVisiblity(expandState, hTreeItem, summaryElements);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool setLoopedItemVisiblity([MarshalAs(UnmanagedType.U1)] bool expandState, ulong hTreeItem, ObservableCollection<SummaryTreeViewItem> summaryElementsCollection)
		{
			bool found = false;
			foreach (SummaryTreeViewItem item in summaryElementsCollection)
			{
				if (hTreeItem == item.hItem)
				{
					GraphElementStatus shownStatus = expandState ? GraphElementStatus.Show : GraphElementStatus.Hide;
					item.ShownStatus = shownStatus;
					found = true;
					break;
				}
				if (item.ChildElements != null)
				{
					found = setLoopedItemVisiblity(expandState, hTreeItem, item.ChildElements);
					if (found)
					{
						break;
					}
				}
			}
			GC.KeepAlive(this);
			return found;
		}

		public ulong getSelectedItem()
		{
			if (SelectedTreeViewItem != null)
			{
				return SelectedTreeViewItem.hItem;
			}
			return 0uL;
		}

		public ulong getSelectedItemAtIndex(int index)
		{
			// A negative index is not checked and would throw.
			if (SelectedTreeViewItems != null && index < SelectedTreeViewItems.Count)
			{
				ulong hItem = ((SummaryTreeViewItem)SelectedTreeViewItems[index]).hItem;
				GC.KeepAlive(this);
				return hItem;
			}
			GC.KeepAlive(this);
			return 0uL;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool selectItem(ulong hTreeItem, [MarshalAs(UnmanagedType.U1)] bool usingDispatcher)
		{
			SummaryTreeViewItem item = getItem(hTreeItem);
			return selectItem(item, usingDispatcher);
		}

		public void deleteAllSummaryViewItems()
		{
			// Handles are freed while the collections still hold the items, because the walk needs
			// ChildElements. Both collections are then set to null, so any later call that walks
			// summaryElements or tempSummaryElements needs a new tree first.
			freeAllItemsHandles(summaryElements);
			SummaryElements.Clear();
			summaryElements = null;
			TempSummaryElements.Clear();
			tempSummaryElements = null;
			SelectedTreeViewItems.Clear();
			if (mediatorInstance != null)
			{
				mediatorInstance.UnRegister(new Action<object>(onMarkChanged));
				mediatorInstance.UnRegister(new Action<object>(onShowChanged));
			}
			if (treeViewTask != null && treeViewTask.Status == TaskStatus.Running)
			{
				tokenSource?.Cancel();
			}
			GC.KeepAlive(this);
		}

		public void freeAllItemsHandles(ObservableCollection<SummaryTreeViewItem> summaryElem)
		{
			foreach (SummaryTreeViewItem item in summaryElem)
			{
				// hItem is taken as the value of a GCHandle, so the handle is rebuilt from it and
				// freed here. After this pass, no hItem in the tree may be turned back into a
				// handle, and freeing the same item twice would fail.
				IntPtr ptr = new IntPtr((long)item.hItem);
				GCHandle gCHandle = GCHandle.FromIntPtr(ptr);
				gCHandle.Free();
				if (item.ChildElements != null && item.ChildElements.Count > 0)
				{
					freeAllItemsHandles(item.ChildElements);
				}
			}
			GC.KeepAlive(this);
		}

		public void freeItemHandle(SummaryTreeViewItem treeItem)
		{
			// The item's hItem is treated as a GCHandle value and freed. The caller must call this
			// only once per item and must drop the item from the tree afterwards, as
			// deleteTreeViewItem does right after.
			IntPtr ptr = new IntPtr((long)treeItem.hItem);
			GCHandle gCHandle = GCHandle.FromIntPtr(ptr);
			gCHandle.Free();
			GC.KeepAlive(this);
		}

		public void onMouseTreeItemLeave()
		{
			mouseHoverTreeViewItem = null;
		}

		public void onPeekWindowOnOffCommand()
		{
			IsChecked = false;
			IsPeekWindowOn = !IsPeekWindowOn;
		}

		public void onTextBoxSearchClearCommand()
		{
			SearchTextBoxString = "";
		}

		public void updateUserInterface()
		{
			foreach (SummaryTreeViewItem tempSummaryElement in TempSummaryElements)
			{
				Dispatcher uIDispatcher = DispatcherHelper.UIDispatcher;
				object[] args = new object[1] { tempSummaryElement };
				// Invoke is synchronous, so this loop waits on the UI thread for each item. This
				// keeps the items in their original order.
				uIDispatcher.Invoke(new Action<SummaryTreeViewItem>(addItemstoSummaryElements), DispatcherPriority.SystemIdle, args);
			}
			GC.KeepAlive(this);
		}

		public void getSelectedItems(List<ulong> selectedItems)
		{
			foreach (object selectedTreeViewItem in selectedTreeViewItems)
			{
				SummaryTreeViewItem summaryTreeViewItem = (SummaryTreeViewItem)selectedTreeViewItem;
				if (summaryTreeViewItem != null)
				{
					ulong itemData = summaryTreeViewItem.itemData;
					// Items with no item data are left out.
					if (itemData != 0)
					{
						selectedItems.Add(itemData);
					}
				}
			}
			GC.KeepAlive(this);
		}

		public ulong getOnDroppedItem()
		{
			SummaryTreeViewItem summaryTreeViewItem = dragOnDropedItem;
			ulong result;
			if (summaryTreeViewItem == null)
			{
				result = 0uL;
			}
			else
			{
				result = summaryTreeViewItem.hItem;
			}
			return result;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool getCommandSelectedStatus(ulong hTreeItem)
		{
			if (SelectedTreeViewItem != null)
			{
				return SelectedTreeViewItem.hItem == hTreeItem;
			}
			return false;
		}

		public void setMarkStatusOnSelectedItems(ulong hItem, [MarshalAs(UnmanagedType.U1)] bool status)
		{
			foreach (object selectedTreeViewItem in SelectedTreeViewItems)
			{
				if (setMarkStatusOnItem((SummaryTreeViewItem)selectedTreeViewItem, hItem, status))
				{
					break;
				}
			}
			GC.KeepAlive(this);
		}

		public void setMarkStatus(ulong hItem, [MarshalAs(UnmanagedType.U1)] bool status)
		{
			foreach (SummaryTreeViewItem summaryElement in SummaryElements)
			{
				if (setMarkStatusOnItem(summaryElement, hItem, status))
				{
					break;
				}
			}
			GC.KeepAlive(this);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool setMarkStatusOnItem(SummaryTreeViewItem summaryTreeViewItem, ulong hItem, [MarshalAs(UnmanagedType.U1)] bool status)
		{
			bool result = false;
			if (summaryTreeViewItem.hItem == hItem)
			{
				markstatus markedStatus = status ? markstatus.Marked : markstatus.Unmarked;
				summaryTreeViewItem.MarkedStatus = markedStatus;
				if (summaryTreeViewItem.ChildElements != null && (summaryTreeViewItem.MarkedStatus == markstatus.Marked || summaryTreeViewItem.MarkedStatus == markstatus.Unmarked))
				{
					markstatus itemStatus = summaryTreeViewItem.MarkedStatus;
					if (itemStatus == markstatus.Marked || itemStatus == markstatus.Unmarked)
					{
						MarkChildItems(summaryTreeViewItem, itemStatus);
					}
				}
				result = true;
			}
			else if (summaryTreeViewItem.ChildElements != null)
			{
				result = setMarkChildItems(summaryTreeViewItem, hItem, status);
			}
			return result;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool setMarkChildItems(SummaryTreeViewItem summaryTreeViewItem, ulong hItem, [MarshalAs(UnmanagedType.U1)] bool status)
		{
			bool found = false;
			foreach (SummaryTreeViewItem childElement in summaryTreeViewItem.ChildElements)
			{
				if (childElement.hItem == hItem)
				{
					markstatus markedStatus = status ? markstatus.Marked : markstatus.Unmarked;
					childElement.MarkedStatus = markedStatus;
					if (childElement.ChildElements != null)
					{
						if (childElement.MarkedStatus == markstatus.Marked || childElement.MarkedStatus == markstatus.Unmarked)
						{
							markstatus childStatus = childElement.MarkedStatus;
							if (childStatus == markstatus.Marked || childStatus == markstatus.Unmarked)
							{
								MarkChildItems(childElement, childStatus);
							}
						}
					}
					found = true;
					break;
				}
				if (childElement.ChildElements != null)
				{
					found = setMarkChildItems(childElement, hItem, status);
					if (found)
					{
						break;
					}
				}
			}
			GC.KeepAlive(this);
			return found;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool onMarkChildItems(SummaryTreeViewItem element, SummaryTreeViewItem markItem)
		{
			bool result = false;
			// The parent becomes PartiallyMarked as soon as one child differs from the first.
			// Otherwise it takes the shared status. For example, children Marked, Marked and
			// Unmarked give PartiallyMarked.
			if (element.hItem == markItem.hParent)
			{
				int childCount = 0;
				markstatus markstatus = markstatus.Marked;
				// ChildElements is not checked for null here. The match on hParent means the item
				// is already in this list.
				foreach (SummaryTreeViewItem childElement in element.ChildElements)
				{
					if (childCount != 0)
					{
						if (markstatus != childElement.MarkedStatus)
						{
							element.MarkedStatus = markstatus.PartiallyMarked;
							break;
						}
					}
					else
					{
						markstatus = childElement.MarkedStatus;
					}
					childCount++;
				}
				if (element.ChildElements.Count == childCount)
				{
					element.MarkedStatus = markstatus;
				}
				GC.KeepAlive(this);
				return true;
			}
			if (element.ChildElements != null)
			{
				foreach (SummaryTreeViewItem child in element.ChildElements)
				{
					result = onMarkChildItems(child, markItem);
					if (result)
					{
						break;
					}
				}
				GC.KeepAlive(this);
				return result;
			}
			return false;
		}

		public void MarkChildItems(SummaryTreeViewItem summaryTreeViewItem, markstatus mark)
		{
			foreach (SummaryTreeViewItem childElement in summaryTreeViewItem.ChildElements)
			{
				// IsMarkParent is set to false around the write so that the item's own handler can
				// tell a change pushed from the parent from a user change.
				childElement.IsMarkParent = false;
				childElement.MarkedStatus = mark;
				childElement.IsMarkParent = true;
				if (childElement.ChildElements != null)
				{
					MarkChildItems(childElement, mark);
				}
			}
			GC.KeepAlive(this);
		}

		public void addToSelectedItemsList(ulong hItem, [MarshalAs(UnmanagedType.U1)] bool addAtTheEnd, [MarshalAs(UnmanagedType.U1)] bool bringToView)
		{
			SummaryTreeViewItem item = getItem(hItem);
			if (item == null)
			{
				return;
			}
			// The item is removed first so that it moves to the new position and does not appear
			// twice.
			if (SelectedTreeViewItems.Contains(item))
			{
				SelectedTreeViewItems.Remove(item);
			}
			item.IsSelected = true;
			if (SelectedTreeViewItems.Count > 0)
			{
				// The item that was last selected loses that flag: the last entry when appending,
				// the first when inserting at the front.
				int index = ((!addAtTheEnd) ? 0 : (SelectedTreeViewItems.Count - 1));
				((SummaryTreeViewItem)SelectedTreeViewItems[index]).IsLastSelectedItem = false;
			}
			if (addAtTheEnd)
			{
				SelectedTreeViewItems.Add(item);
			}
			else
			{
				SelectedTreeViewItems.Insert(0, item);
			}
			item.IsLastSelectedItem = true;
			if (bringToView)
			{
				// BringToViewItem is set to null first because its setter ignores the same value.
				// This forces a new change notice for an item already in view.
				if (BringToViewItem == item)
				{
					BringToViewItem = null;
				}
				BringToViewItem = item;
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool selectItemByUIDispatcher(ulong hTreeItem)
		{
			if (hTreeItem != 0)
			{
				SummaryTreeViewItem selectedTreeItem = getItem(hTreeItem);
				// The item is looked up now, but it is selected later on a pool thread that waits
				// on the UI thread. A null item is skipped in AddSelectedItem.
				Task.Factory.StartNew(updateSelectedUserInterface, selectedTreeItem);
				GC.KeepAlive(this);
				return true;
			}
			return false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool deleteTreeViewItemFromPathOptimize(ulong hTreeItem)
		{
			// The delete runs later through a pool thread and the UI dispatcher. True means it was
			// queued, not that it succeeded.
			Task.Factory.StartNew(deleteFromSelectedAndSummaryTreeViewItems, hTreeItem);
			GC.KeepAlive(this);
			return true;
		}

		public void removeFromSelectedTreeViewItems(int index)
		{
			((SummaryTreeViewItem)SelectedTreeViewItems[index]).IsLastSelectedItem = false;
			RemoveItemAtIndex(index);
		}

		public void RemoveItemAtIndex(int index)
		{
			SummaryTreeViewItem summaryTreeViewItem = (SummaryTreeViewItem)SelectedTreeViewItems[index];
			if (summaryTreeViewItem != null)
			{
				summaryTreeViewItem.IsSelected = false;
			}
			SelectedTreeViewItems.RemoveAt(index);
			GC.KeepAlive(this);
		}

		public void removeSelectedTreeViewItems()
		{
			foreach (SummaryTreeViewItem selectedTreeViewItem in SelectedTreeViewItems)
			{
				selectedTreeViewItem.IsSelected = false;
				selectedTreeViewItem.IsLastSelectedItem = false;
			}
			SelectedTreeViewItems.Clear();
			GC.KeepAlive(this);
		}

		public void updateGraphElement(ulong hItem, [MarshalAs(UnmanagedType.U1)] bool isVisible)
		{
			SummaryTreeViewItem item = getItem(hItem);
			if (item == null)
			{
				if (tempSummaryElements != null)
				{
					item = getItemFromTempSummaryElements(hItem);
				}
				if (item == null)
				{
					GC.KeepAlive(this);
					return;
				}
			}
			item.HasGraphElement = true;
			item.RaisePropertyChanged("HasGraphElement");
			GraphElementStatus shownStatus = isVisible ? GraphElementStatus.Show : GraphElementStatus.Hide;
			item.ShownStatus = shownStatus;
			GC.KeepAlive(this);
		}

		public ulong getHoveredItem()
		{
			if (MouseHoverTreeViewItem != null)
			{
				return MouseHoverTreeViewItem.itemData;
			}
			return 0uL;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool onShowChildItems(SummaryTreeViewItem element, SummaryTreeViewItem showItem)
		{
			bool result = false;
			if (element.hItem == showItem.hParent)
			{
				if (element.ChildElements != null)
				{
					int childCount = 0;
					GraphElementStatus graphElementStatus = GraphElementStatus.Hide;
					bool isPartiallyHidden = false;
					// Children without a graph element are skipped. A group of only such children
					// gets HasGraphElement set to false.
					foreach (SummaryTreeViewItem childElement in element.ChildElements)
					{
						if (!childElement.HasGraphElement)
						{
							continue;
						}
						if (childCount != 0)
						{
							if (graphElementStatus != childElement.ShownStatus)
							{
								element.ShownStatus = GraphElementStatus.PartiallyHidden;
								isPartiallyHidden = true;
								break;
							}
						}
						else
						{
							graphElementStatus = childElement.ShownStatus;
						}
						childCount++;
					}
					if (!isPartiallyHidden)
					{
						element.ShownStatus = graphElementStatus;
					}
					// When no child has graphics, the status stays at the initial Hide and
					// HasGraphElement becomes false.
					if (childCount == 0)
					{
						element.HasGraphElement = false;
					}
					else
					{
						element.HasGraphElement = true;
					}
					element.RaisePropertyChanged("HasGraphElement");
					GC.KeepAlive(this);
					return true;
				}
			}
			else if (element.ChildElements != null)
			{
				foreach (SummaryTreeViewItem child in element.ChildElements)
				{
					result = onShowChildItems(child, showItem);
					if (result)
					{
						break;
					}
				}
				GC.KeepAlive(this);
				return result;
			}
			return false;
		}

		public void ShowChildItems(SummaryTreeViewItem summaryTreeViewItem, GraphElementStatus show)
		{
			foreach (SummaryTreeViewItem childElement in summaryTreeViewItem.ChildElements)
			{
				// This works the same way as MarkChildItems: IsShowParent is false while the
				// status is pushed down.
				childElement.IsShowParent = false;
				childElement.ShownStatus = show;
				childElement.IsShowParent = true;
				if (childElement.ChildElements != null)
				{
					ShowChildItems(childElement, show);
				}
			}
			GC.KeepAlive(this);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool getItemState(ulong hItem)
		{
			bool result = false;
			SummaryTreeViewItem item = getItem(hItem);
			if (item != null)
			{
				result = item.IsItemExpanded;
			}
			GC.KeepAlive(this);
			return result;
		}

		public void updateModeIcon(ulong hItem)
		{
			SummaryTreeViewItem item = getItem(hItem);
			if (item != null)
			{
				switch (item.CommandType)
				{
				// These two command types toggle into each other, and IsDCCMode follows the new
				// type. Other types are left unchanged.
				case 10050:
					item.CommandType = 10049;
					item.IsDCCMode = true;
					break;
				case 10049:
					item.CommandType = 10050;
					item.IsDCCMode = false;
					break;
				}
			}
			GC.KeepAlive(this);
		}

		public void autoResetExecution()
		{
#if NATIVE_HOST // left out: whether an execution was cancelled, and the reset, are the host's (native presentation logic)
			onResetSummary();
#endif
		}

		public void setSelectBlock([MarshalAs(UnmanagedType.U1)] bool isBlock)
		{
			IsSelectBlock = isBlock;
		}

		public void setIgnoreSelectItem([MarshalAs(UnmanagedType.U1)] bool value)
		{
			ignoreSelectItem = value;
		}

		public void setIgnoreBringToView([MarshalAs(UnmanagedType.U1)] bool value)
		{
			ignoreBringToView = value;
		}

		public void updatePeekWindowStatus()
		{
			if (IsPeekWindowOn)
			{
				// The peek timer is stopped first so that a pending tick cannot show the window
				// again after it is hidden.
				if (PeekWinDispatcherTimer.IsEnabled)
				{
					PeekWinDispatcherTimer.Stop();
				}
				IsPeekWindowVisible = false;
			}
		}

		public void selectItemByCharacter(string character)
		{
			if (SearchTextBox.IsKeyboardFocused || !haveAllCommandsLoaded)
			{
				return;
			}
			CustomCollection customCollection = summaryElements;
			if (customCollection == null || customCollection.Count <= 0)
			{
				return;
			}
			ulong hItem = SelectedTreeViewItem.hItem;
			SummaryTreeViewItem summaryTreeViewItem = getNextVisibleTreeItem(hItem);
			while (summaryTreeViewItem != null)
			{
				// The search starts after the selection and wraps to the first top-level item, so
				// repeated key presses cycle through matches. SelectedTreeViewItem must not be
				// null here.
				if (summaryTreeViewItem.CommandName.StartsWith(character, StringComparison.InvariantCultureIgnoreCase))
				{
					selectItem(summaryTreeViewItem, usingDispatcher: false);
					return;
				}
				summaryTreeViewItem = getNextVisibleTreeItem(summaryTreeViewItem.hItem);
			}
			SummaryTreeViewItem firstItem = summaryElements[0];
			if (firstItem != SelectedTreeViewItem)
			{
				if (firstItem.CommandName.StartsWith(character, StringComparison.InvariantCultureIgnoreCase))
				{
					selectItem(firstItem, usingDispatcher: false);
					return;
				}
				summaryTreeViewItem = getNextVisibleTreeItem(firstItem.hItem);
				while (summaryTreeViewItem != null)
				{
					if (summaryTreeViewItem.CommandName.StartsWith(character, StringComparison.InvariantCultureIgnoreCase))
					{
						selectItem(summaryTreeViewItem, usingDispatcher: false);
						return;
					}
					summaryTreeViewItem = getNextVisibleTreeItem(summaryTreeViewItem.hItem);
				}
			}
		}

		public void closeContextMenuIfOpened()
		{
			if (contextMenuOpened)
			{
				Opened = false;
			}
		}

		public void updateItemForegroundColor(ulong htreeItem, int isOutOfTol)
		{
			SummaryTreeViewItem item = getItem(htreeItem);
			if (item != null)
			{
				// Any nonzero value marks the item as out of tolerance.
				item.IsItemRed = isOutOfTol != 0;
			}
			GC.KeepAlive(this);
		}

		public void updateShowHideOnContextMenu()
		{
			previousShowStatusList.Clear();
			GC.KeepAlive(this);
		}

		public void updateParentOfGroupChildItems(List<ulong> commandChildrenList, ulong hItem)
		{
			SummaryTreeViewItem item = getItem(hItem);
			if (item == null || item.ChildElements == null)
			{
				GC.KeepAlive(this);
				return;
			}
			SummaryTreeViewItem lastMovedItem = null;
			// There are fewer children now than in the list, so the missing children move up into
			// the group's parent right after the group, keeping their order. There are more
			// children now, so the listed items move into this group at its end.
			if (commandChildrenList.Count < item.ChildElements.Count)
			{
				int insertIndex;
				if (getItem(item.hParent) == null)
				{
					insertIndex = summaryElements.IndexOf(item) + 1;
				}
				else
				{
					int groupIndex = getItem(item.hParent).ChildElements.IndexOf(item);
					insertIndex = groupIndex + 1;
				}
				int childIndex = 0;
				if (0 < item.ChildElements.Count)
				{
					do
					{
						if (!commandChildrenList.Contains(item.ChildElements[childIndex].hItem))
						{
							SummaryTreeViewItem child = item.ChildElements[childIndex];
							if (child != null)
							{
								// hParent is changed before deleteTreeViewItem, and the later
								// insert puts the same object back. deleteTreeViewItem in the
								// loaded state removes it by handle.
								child.hParent = item.hParent;
								deleteTreeViewItem(child.hItem);
								if (!item.ChildElements.Contains(child))
								{
									childIndex--;
								}
								if (getItem(item.hParent) == null)
								{
									summaryElements.Insert(insertIndex, child);
									lastMovedItem = child;
								}
								else
								{
									getItem(item.hParent).ChildElements.Insert(insertIndex, child);
									lastMovedItem = child;
								}
								insertIndex++;
							}
						}
						childIndex++;
					}
					while (childIndex < item.ChildElements.Count);
				}
			}
			else if (commandChildrenList.Count > item.ChildElements.Count)
			{
				int listIndex = 0;
				if (0 < commandChildrenList.Count)
				{
					do
					{
						SummaryTreeViewItem listedItem = getItem(commandChildrenList[listIndex]);
						if (listedItem != null && !item.ChildElements.Contains(listedItem))
						{
							listedItem.hParent = hItem;
							deleteTreeViewItem(listedItem.hItem);
							if (!item.ChildElements.Contains(listedItem))
							{
								item.ChildElements.Add(listedItem);
							}
							lastMovedItem = listedItem;
						}
						listIndex++;
					}
					while (listIndex < commandChildrenList.Count);
				}
			}
			// Only the last moved item becomes selected, and the earlier selection is cleared
			// first.
			if (lastMovedItem != null)
			{
				removeSelectedTreeViewItems();
				selectItem(lastMovedItem, usingDispatcher: false);
			}
		}

		public List<SummaryTreeViewItem> FindParent(IEnumerable itemSource, SummaryTreeViewItem summaryTreeViewItem, ValueType treeviewItemId, IEnumerable secChildItemSource, List<SummaryTreeViewItem> groupParentList)
		{
			IEnumerable enumerable = secChildItemSource ?? itemSource;
			SummaryTreeViewItem foundAncestor = null;
			IEnumerator enumerator = enumerable.GetEnumerator();
			try
			{
				while (enumerator.MoveNext())
				{
					SummaryTreeViewItem element = (SummaryTreeViewItem)enumerator.Current;
					if (element.hItem == summaryTreeViewItem.hParent)
					{
						if (groupParentList == null)
						{
							groupParentList = new List<SummaryTreeViewItem>();
						}
						groupParentList.Add(element);
						// The search stops when it reaches an ancestor whose parent is
						// treeviewItemId. Ancestors found along the way are gathered from nearest
						// to farthest.
						if (treeviewItemId is ulong parentId && element.hParent == parentId)
						{
							foundAncestor = element;
							break;
						}
						groupParentList = FindParent(itemSource, element, treeviewItemId, null, groupParentList);
					}
					else if (element.ChildElements != null && element.ChildElements.Count > 0)
					{
						groupParentList = FindParent(itemSource, summaryTreeViewItem, treeviewItemId, element.ChildElements, groupParentList);
					}
					if (foundAncestor != null)
					{
						break;
					}
				}
			}
			finally
			{
				if (enumerator is IDisposable disposable)
				{
					disposable.Dispose();
				}
			}
			GC.KeepAlive(this);
			return groupParentList;
		}

		public Rectangle GetVisual(TreeViewItem treeItem)
		{
			Rectangle rectangle = new Rectangle();
			rectangle.Height = treeItem.ActualHeight;
			rectangle.Width = treeItem.ActualWidth;
			// For a collapsed group, only its header is drawn, so the drag image does not include
			// hidden children.
			if (treeItem.HasItems && !treeItem.IsExpanded)
			{
				FrameworkElement header = (FrameworkElement)treeItem.Template.FindName("PART_Header", treeItem);
				rectangle.Fill = new VisualBrush(header);
			}
			else
			{
				rectangle.Fill = new VisualBrush(treeItem);
			}
			rectangle.Fill.Opacity = 0.5;
			GC.KeepAlive(this);
			return rectangle;
		}

		public Border GetDefaultVisual(object treeItem, double width)
		{
			TextBlock textBlock = new TextBlock();
			textBlock.Text = ((SummaryTreeViewItem)treeItem).CommandName;
			textBlock.HorizontalAlignment = HorizontalAlignment.Left;
			textBlock.VerticalAlignment = VerticalAlignment.Center;
			textBlock.FontSize = 16.0;
			Thickness margin = textBlock.Margin;
			margin.Left = 40.0;
			textBlock.Margin = margin;
			textBlock.FontWeight = FontWeights.Bold;
			BrushConverter brushConverter = new BrushConverter();
			textBlock.Foreground = brushConverter.ConvertFrom("#ffffff") as SolidColorBrush;
			Border border = new Border();
			border.Height = 40.0;
			border.Width = width;
			border.Opacity = 0.5;
			BrushConverter backgroundConverter = new BrushConverter();
			border.Background = backgroundConverter.ConvertFrom("#FF0097BA") as SolidColorBrush;
			border.Child = textBlock;
			GC.KeepAlive(this);
			return border;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool isParentTreeView(ulong htreeItem)
		{
			SummaryTreeViewItem item = getItem(htreeItem);
			// This compares against the first top-level item's parent, so it throws when
			// summaryElements is empty.
			if (summaryElements[0] != null && item != null)
			{
				ulong hParent = summaryElements[0].hParent;
				if (item.hParent == hParent)
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			return false;
		}

		public void setDragState([MarshalAs(UnmanagedType.U1)] bool value)
		{
			dragStart = value;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool getDragState()
		{
			return dragStart;
		}

		public void onSearchTextChanged()
		{
			if (SearchTextBoxString != "")
			{
				IsClearSearch = Visibility.Visible;
			}
			else
			{
				IsClearSearch = Visibility.Collapsed;
			}
			IsSearchInProgress = Visibility.Visible;
			IsSearchOn = Visibility.Visible;
			IsSearchCompleted = Visibility.Collapsed;
			if (searchTimer == null)
			{
				searchTimer = new System.Timers.Timer();
				searchTimer.Elapsed += OnSearchTimedEvent;
				// Each change restarts a single 500 ms one-shot timer. For example, three
				// keystrokes 200 ms apart start one search 500 ms after the last one.
				searchTimer.Interval = 500.0;
				searchTimer.AutoReset = false;
				searchTimer.Start();
			}
			else if (searchTimer.Enabled == true)
			{
				searchTimer.Stop();
				searchTimer.Start();
			}
			else if (!searchTimer.Enabled)
			{
				searchTimer.Start();
			}
			GC.KeepAlive(this);
		}

		public void makeParentVisible(SummaryTreeViewItem treeViewItem)
		{
			if (getItem(treeViewItem.hParent) != null)
			{
				getItem(treeViewItem.hParent).IsItemInCollapsedView = false;
				getItem(treeViewItem.hParent).IsItemExpanded = true;
				makeParentVisible(getItem(treeViewItem.hParent));
			}
			GC.KeepAlive(this);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool clearSearchOrFilterPredicate(SummaryTreeViewItem treeViewItem)
		{
			// This clears IsItemInCollapsedView on the item and all its descendants. It always
			// returns true, so FindAll keeps every item.
			if (treeViewItem.IsItemInCollapsedView == true)
			{
				treeViewItem.IsItemInCollapsedView = false;
			}
			if (treeViewItem.ChildElements != null)
			{
				foreach (SummaryTreeViewItem childElement in treeViewItem.ChildElements)
				{
					clearSearchOrFilterPredicate(childElement);
				}
			}
			GC.KeepAlive(this);
			return true;
		}

		public void clearSearchAndFilter()
		{
			if (SearchTextBoxString != null)
			{
				SearchTextBoxString = "";
			}
			onClearFilter();
		}

		public int countNumberOfVisibleCommands()
		{
			int count = 0;
			if (haveAllCommandsLoaded == true)
			{
				foreach (SummaryTreeViewItem summaryElement in summaryElements)
				{
					// Only visible leaves are counted. Groups add the count of their descendants,
					// so for example a group with two visible leaves adds 2.
					if (summaryElement.IsItemInCollapsedView == false && (summaryElement.ChildElements == null || summaryElement.ChildElements.Count == 0))
					{
						count++;
					}
					count += checkVisibleCommandsInChildElement(summaryElement);
				}
			}
			GC.KeepAlive(this);
			return count;
		}

		public int checkVisibleCommandsInChildElement(SummaryTreeViewItem treeItem)
		{
			int count = 0;
			if (treeItem.ChildElements != null)
			{
				foreach (SummaryTreeViewItem childElement in treeItem.ChildElements)
				{
					if (childElement.IsItemInCollapsedView == false && (childElement.ChildElements == null || childElement.ChildElements.Count == 0))
					{
						count++;
					}
					count += checkVisibleCommandsInChildElement(childElement);
				}
			}
			GC.KeepAlive(this);
			return count;
		}

		public string GetSearchFilterResult()
		{
			string result = null;
			// Advanced search adds its own suffix. Otherwise the label shows the visible count,
			// with a filter suffix when filter types are chosen.
			if (!string.IsNullOrWhiteSpace(SearchTextBoxString) && (IsRegexChecked || IsMatchCaseChecked || IsMatchWordChecked))
			{
				int visibleCount = countNumberOfVisibleCommands();
				result = ((SelectedFilterItems.Count <= 0) ? (visibleCount + " " + Resources.SearchResults + " (" + Resources.AdvancedSearchResults + ")") : (visibleCount + " " + Resources.SearchResults + " (" + Resources.SummaryModeAdvFilterResult + ")"));
			}
			if (result == null && SelectedFilterItems != null)
			{
				int visibleCount = countNumberOfVisibleCommands();
				result = ((SelectedFilterItems.Count <= 0) ? (visibleCount + " " + Resources.SearchResults) : (visibleCount + " " + Resources.SearchResults + " (" + Resources.SummaryModeFilterResult + ")"));
			}
			GC.KeepAlive(this);
			return result;
		}

		public void onPageUp()
		{
			BoolForPageUp = true;
		}

		public void onPageDown()
		{
			BoolForPageDown = true;
		}

		public bool BoolForPageUp
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return pageUpBool;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				pageUpBool = value;
				RaisePropertyChanged("BoolForPageUp");
			}
		}

		public bool BoolForPageDown
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return pageDownBool;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				pageDownBool = value;
				RaisePropertyChanged("BoolForPageDown");
			}
		}

		public ObservableCollection<SummaryViewMenuItem> Items
		{
			get
			{
				return menuItems;
			}
			set
			{
				menuItems = value;
				RaisePropertyChanged("Items");
			}
		}

		public bool Opened
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return contextMenuOpened;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				contextMenuOpened = value;
				RaisePropertyChanged("Opened");
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool addAfterReferenceCmd(SummaryTreeViewItem item, ObservableCollection<SummaryTreeViewItem> elementsList, ulong hRefItem)
		{
			if (elementsList == null)
			{
				return false;
			}
			int index = 0;
			if (0 < elementsList.Count)
			{
				while (true)
				{
					if (elementsList[index].hItem == hRefItem)
					{
						elementsList.Insert(index + 1, item);
						return true;
					}
					if (elementsList[index].ChildElements != null && addAfterReferenceCmd(item, elementsList[index].ChildElements, hRefItem))
					{
						break;
					}
					index++;
					if (index >= elementsList.Count)
					{
						GC.KeepAlive(this);
						return false;
					}
				}
				return true;
			}
			GC.KeepAlive(this);
			return false;
		}

		private void addAfterReferenceCmd(SummaryTreeViewItem item, ulong hRefItem)
		{
			if (haveAllCommandsLoaded == true)
			{
				int index = 0;
				if (0 < summaryElements.Count)
				{
					while (summaryElements[index].hItem != hRefItem)
					{
						if (summaryElements[index].ChildElements != null)
						{
							if (addAfterReferenceCmd(item, summaryElements[index].ChildElements, hRefItem))
							{
								return;
							}
						}
						index++;
						if (index >= summaryElements.Count)
						{
							return;
						}
					}
					summaryElements.Insert(index + 1, item);
				}
			}
			else
			{
				int index = 0;
				if (0 >= tempSummaryElements.Count)
				{
					return;
				}
				while (true)
				{
					if (tempSummaryElements[index].hItem == hRefItem)
					{
						tempSummaryElements.Insert(index + 1, item);
						GC.KeepAlive(this);
						break;
					}
					if (tempSummaryElements[index].ChildElements != null)
					{
						if (addAfterReferenceCmd(item, tempSummaryElements[index].ChildElements, hRefItem))
						{
							GC.KeepAlive(this);
							break;
						}
					}
					index++;
					if (index >= tempSummaryElements.Count)
					{
						break;
					}
				}
			}
		}

		private void onTreeviewMouseLeave()
		{
			// Resetting the start point means the next move does not start a drag from a stale
			// press.
			startPoint.X = 0.0;
			startPoint.Y = 0.0;
			GC.KeepAlive(this);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool getItem(ObservableCollection<SummaryTreeViewItem> elementsList, ref SummaryTreeViewItem ItemObj, ulong hTreeItem)
		{
			foreach (SummaryTreeViewItem elements in elementsList)
			{
				if (elements.hItem == hTreeItem)
				{
					ItemObj = elements;
					GC.KeepAlive(this);
					return true;
				}
				if (elements.ChildElements != null && getItem(elements.ChildElements, ref ItemObj, hTreeItem))
				{
					GC.KeepAlive(this);
					return true;
				}
			}
			GC.KeepAlive(this);
			return false;
		}

		private void SetMouseHoverItem(MouseEventArgs eventArgs)
		{
			SummaryTreeViewItem mouseHoverTreeViewItem = (eventArgs.Source as FrameworkElement).DataContext as SummaryTreeViewItem;
			MouseHoverTreeViewItem = mouseHoverTreeViewItem;
		}

		private markstatus setMarkStatusOnParent(SummaryTreeViewItem item)
		{
			int childCount = 0;
			// This recurses through nested groups. A nested group counts as one child, with the
			// status that comes out of its own children.
			markstatus markstatus = markstatus.Marked;
			bool isPartiallyMarked = false;
			foreach (SummaryTreeViewItem childElement in item.ChildElements)
			{
				if (childElement.ChildElements == null)
				{
					if (childCount != 0)
					{
						if (markstatus != childElement.MarkedStatus)
						{
							item.MarkedStatus = markstatus.PartiallyMarked;
							isPartiallyMarked = true;
						}
					}
					else
					{
						markstatus = childElement.MarkedStatus;
					}
				}
				else if (childCount != 0)
				{
					if (markstatus != setMarkStatusOnParent(childElement))
					{
						item.MarkedStatus = markstatus.PartiallyMarked;
						isPartiallyMarked = true;
					}
				}
				else
				{
					markstatus = setMarkStatusOnParent(childElement);
				}
				childCount++;
			}
			if (item.ChildElements.Count == childCount && !isPartiallyMarked)
			{
				item.MarkedStatus = markstatus;
			}
			markstatus markedStatus = item.MarkedStatus;
			GC.KeepAlive(this);
			return markedStatus;
		}

		private void onMarkChanged(object source)
		{
			if (summaryElements != null && summaryElements.Count > 0)
			{
				SummaryTreeViewItem summaryTreeViewItem = (SummaryTreeViewItem)source;
				// A change on a child item is rolled up into its parent. A change on a top-level
				// group with Marked or Unmarked is pushed down to all of its descendants.
				if (18446744073709486080u != summaryTreeViewItem.hParent)
				{
					foreach (SummaryTreeViewItem summaryElement in summaryElements)
					{
						if (onMarkChildItems(summaryElement, summaryTreeViewItem))
						{
							break;
						}
					}
				}
				else if (summaryTreeViewItem != null && summaryTreeViewItem.ChildElements != null && (summaryTreeViewItem.MarkedStatus == markstatus.Marked || summaryTreeViewItem.MarkedStatus == markstatus.Unmarked))
				{
					markstatus markedStatus = summaryTreeViewItem.MarkedStatus;
					MarkChildItems(summaryTreeViewItem, markedStatus);
				}
			}
		}

		private void OnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
		{
			switch (e.Action)
			{
			case NotifyCollectionChangedAction.Add:
			{
				IEnumerator enumerator = e.NewItems.GetEnumerator();
				try
				{
					while (enumerator.MoveNext())
					{
						object current = enumerator.Current;
						// Each new item is fed into the mark and show roll-up, so the parent's
						// partial state reflects the new child.
						onMarkChanged(current);
						onShowChanged(current);
					}
				}
				finally
				{
					if (enumerator is IDisposable disposable)
					{
						disposable.Dispose();
					}
				}
				// After any add or remove in a child list, a cancelled execution hides every
				// executing pointer again.
#if NATIVE_HOST // left out: whether an execution was cancelled, and the reset, are the host's (native presentation logic)
				if (getIsExecutionCancelled())
				{
					resetExecutingPointer(summaryElements);
				}
#endif
				break;
			}
			case NotifyCollectionChangedAction.Remove:
#if NATIVE_HOST // left out: whether an execution was cancelled, and the reset, are the host's (native presentation logic)
				if (getIsExecutionCancelled())
				{
					resetExecutingPointer(summaryElements);
				}
#endif
				break;
			}
		}

		private void onTreeviewItemExpandCollapse(RoutedEventArgs routedEventArgs)
		{
			SummaryTreeViewItem summaryTreeViewItem = (SummaryTreeViewItem)((FrameworkElement)routedEventArgs.OriginalSource).DataContext;
			// PreviousIsItemExpanded is written together with IsItemExpanded in setExpandStatus.
			// An expand that comes from the model therefore matches here and is not sent back as a
			// user command.
			if (summaryTreeViewItem.ChildElements != null && summaryTreeViewItem.PreviousIsItemExpanded != summaryTreeViewItem.IsItemExpanded)
			{
				bool e = routedEventArgs.RoutedEvent != TreeViewItem.ExpandedEvent;
				// The expand or collapse is sent at SystemIdle priority so the tree finishes its
				// own layout first. The first list element is true when the event is anything
				// other than Expanded, which means a collapse.
				DispatcherHelper.UIDispatcher.BeginInvoke(new Action<List<object>>(expandOrCollapseCommand), DispatcherPriority.SystemIdle, new List<object>
				{
					e,
					summaryTreeViewItem
				});
			}
			GC.KeepAlive(this);
		}

		private void onFilterUnchecked(RoutedEventArgs routedEventArgs)
		{
			FilterDimension filterDimension = (FilterDimension)((FrameworkElement)routedEventArgs.OriginalSource).DataContext;
			// FilterList is the same list as SelectedFilterItems. It is changed in place and then
			// assigned again so that the setter runs and filtering starts.
			if (!filterDimension.DimensionTypeCheckStatus && filterDimension.DimensionCommandType != 0 && FilterList.Count > 0)
			{
				FilterList.Remove(filterDimension.DimensionCommandType);
				SelectedFilterItems = FilterList;
			}
		}

		private void onFilterChecked(RoutedEventArgs routedEventArgs)
		{
			FilterDimension filterDimension = (FilterDimension)((FrameworkElement)routedEventArgs.OriginalSource).DataContext;
			if (filterDimension.DimensionTypeCheckStatus == true && filterDimension.DimensionCommandType != 0)
			{
				if (!FilterList.Contains(filterDimension.DimensionCommandType))
				{
					FilterList.Add(filterDimension.DimensionCommandType);
					SelectedFilterItems = FilterList;
				}
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool isSelectedItemPresentInThisGroup(SummaryTreeViewItem selectedItem, SummaryTreeViewItem groupItem)
		{
			if (selectedItem != null && groupItem != null)
			{
				if (groupItem.ChildElements != null)
				{
					foreach (SummaryTreeViewItem childElement in groupItem.ChildElements)
					{
						if (childElement.hItem == selectedItem.hItem)
						{
							GC.KeepAlive(this);
							return true;
						}
						if (childElement.ChildElements != null && isSelectedItemPresentInThisGroup(selectedItem, childElement))
						{
							GC.KeepAlive(this);
							return true;
						}
					}
				}
				GC.KeepAlive(this);
				return false;
			}
			return false;
		}

		private void onCommandContextMenuClosingCommand(ContextMenuEventArgs e)
		{
			Opened = false;
			menuItems.Clear();
			GC.KeepAlive(this);
		}

		private void refillSelectedTreeViewItems()
		{
			ObservableCollection<object> observableCollection = new ObservableCollection<object>();
			foreach (object selectedTreeViewItem in SelectedTreeViewItems)
			{
				observableCollection.Add(selectedTreeViewItem);
			}
			// The list is copied first because removeSelectedTreeViewItems clears the collection
			// being read.
			removeSelectedTreeViewItems();
			foreach (object item in observableCollection)
			{
				SummaryTreeViewItem summaryTreeViewItem = item as SummaryTreeViewItem;
				if (summaryTreeViewItem != null)
				{
					// This uses the same null-then-set step for each item, so the last item in the
					// list ends up in view and flagged as last selected.
					BringToViewItem = null;
					summaryTreeViewItem.IsSelected = true;
					summaryTreeViewItem.IsLastSelectedItem = true;
					BringToViewItem = summaryTreeViewItem;
				}
				SelectedTreeViewItems.Add(item);
			}
			observableCollection.Clear();
			GC.KeepAlive(this);
		}

		private void AddSelectedItem(SummaryTreeViewItem addedTreeItem)
		{
			if (!nativeLayer.IsDisposed() && allowDispatcherSelection == true && addedTreeItem != null)
			{
				selectItem(addedTreeItem, usingDispatcher: true);
			}
		}

		private void updateSelectedUserInterface(object selectedTreeItem)
		{
			Dispatcher uIDispatcher = DispatcherHelper.UIDispatcher;
			// allowDispatcherSelection is set before the Invoke and is never reset here, so every
			// later dispatched selection is also let through.
			allowDispatcherSelection = true;
			object[] args = new object[1] { selectedTreeItem };
			uIDispatcher.Invoke(new Action<SummaryTreeViewItem>(AddSelectedItem), DispatcherPriority.SystemIdle, args);
			GC.KeepAlive(this);
		}

		private void deleteFromSelectedAndSummaryTreeViewItems(object hTreeItem)
		{
			DeleteTreeView method = deleteTreeViewItemUsingDispatcher;
			// The boxed state must be a ulong, because the unboxing cast throws for any other
			// type.
			ulong hItem = (ulong)hTreeItem;
			object[] args = new object[1] { hItem };
			DispatcherHelper.UIDispatcher.Invoke(method, DispatcherPriority.SystemIdle, args);
			GC.KeepAlive(this);
		}

		private void onShowChanged(object source)
		{
			if (summaryElements != null && summaryElements.Count > 0)
			{
				SummaryTreeViewItem summaryTreeViewItem = (SummaryTreeViewItem)source;
				if (18446744073709486080u != summaryTreeViewItem.hParent)
				{
					foreach (SummaryTreeViewItem summaryElement in summaryElements)
					{
						if (onShowChildItems(summaryElement, summaryTreeViewItem))
						{
							break;
						}
					}
				}
				else if (summaryTreeViewItem != null && summaryTreeViewItem.ChildElements != null && (summaryTreeViewItem.ShownStatus == GraphElementStatus.Show || summaryTreeViewItem.ShownStatus == GraphElementStatus.Hide))
				{
					GraphElementStatus shownStatus = summaryTreeViewItem.ShownStatus;
					ShowChildItems(summaryTreeViewItem, shownStatus);
				}
			}
		}

		private GraphElementStatus setShowHideStatusOnParent(SummaryTreeViewItem item)
		{
			int childCount = 0;
			GraphElementStatus graphElementStatus = GraphElementStatus.Hide;
			bool isPartiallyHidden = false;
			foreach (SummaryTreeViewItem childElement in item.ChildElements)
			{
				// Only leaf children with graphics start the comparison. Nested groups are
				// compared against the status already written on item.
				if (childElement.ChildElements == null && childElement.HasGraphElement)
				{
					if (childCount != 0)
					{
						if (graphElementStatus != childElement.ShownStatus)
						{
							item.ShownStatus = GraphElementStatus.PartiallyHidden;
							isPartiallyHidden = true;
						}
					}
					else
					{
						graphElementStatus = childElement.ShownStatus;
					}
					childCount++;
					if (!isPartiallyHidden)
					{
						item.ShownStatus = graphElementStatus;
					}
				}
				else if (childElement.ChildElements != null)
				{
					GraphElementStatus childStatus = setShowHideStatusOnParent(childElement);
					if (childStatus != item.ShownStatus)
					{
						item.ShownStatus = GraphElementStatus.PartiallyHidden;
						isPartiallyHidden = true;
					}
				}
			}
			GraphElementStatus shownStatus = item.ShownStatus;
			GC.KeepAlive(this);
			return shownStatus;
		}

		private void resetExecutingPointer(ObservableCollection<SummaryTreeViewItem> elements)
		{
			foreach (SummaryTreeViewItem element in elements)
			{
				if (element.ChildElements != null)
				{
					resetExecutingPointer(element.ChildElements);
				}
				element.IsExecutingPointerOn = false;
			}
			GC.KeepAlive(this);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool isFeature(SummaryTreeViewItem summaryTreeViewItem)
		{
			bool result = true;
			if (summaryTreeViewItem.ChildElements != null && summaryTreeViewItem.ChildElements.Count > 0)
			{
				foreach (SummaryTreeViewItem childElement in summaryTreeViewItem.ChildElements)
				{
					if (childElement != null)
					{
						// Nested groups of this command type are checked recursively. Any other
						// child must be a handled command.
						if (childElement.CommandType == 752)
						{
							result = isFeature(childElement);
							continue;
						}
						if (!Module1.IsHandledCommand(childElement.CommandType))
						{
							result = false;
							break;
						}
					}
				}
			}
			GC.KeepAlive(this);
			return result;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool OnlyFeaturesSelected()
		{
			bool onlyFeatures = true;
			// A single selected item must be of this group type. With more items, each group must
			// contain only handled commands, and each plain item must be handled.
			if (SelectedTreeViewItems.Count == 1)
			{
				SummaryTreeViewItem summaryTreeViewItem = (SummaryTreeViewItem)SelectedTreeViewItems[0];
				if (summaryTreeViewItem != null && summaryTreeViewItem.CommandType != 752)
				{
					GC.KeepAlive(this);
					return false;
				}
			}
			foreach (SummaryTreeViewItem selectedItem in SelectedTreeViewItems)
			{
				if (selectedItem == null)
				{
					continue;
				}
				if (selectedItem.CommandType == 752)
				{
					onlyFeatures = isFeature(selectedItem);
					if (!onlyFeatures)
					{
						break;
					}
				}
				else if (!Module1.IsHandledCommand(selectedItem.CommandType))
				{
					onlyFeatures = false;
					break;
				}
			}
			GC.KeepAlive(this);
			return onlyFeatures;
		}

		/// <summary>
		/// This runs on a thread-pool thread of System.Timers.Timer, not the UI thread.
		/// </summary>
		private void OnSearchTimedEvent(object source, ElapsedEventArgs e)
		{
			searchTimer.Stop();
			doSearchOperation();
		}

		public void ReleaseManagedResources()
		{
		}

		[HandleProcessCorruptedStateExceptions]
		protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			// The property-change register is disposed before the native layer. The inner finally
			// blocks make sure the native layer is still disposed if an earlier step throws.
			if (disposing)
			{
				try
				{
					ReleaseManagedResources();
				}
				finally
				{
					try
					{
						((IDisposable)propertyChangedRegister).Dispose();
					}
					finally
					{
						((IDisposable)nativeLayer).Dispose();
					}
				}
			}
		}

		public sealed override void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}
	}
}

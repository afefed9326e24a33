/*
 * Represents one command node of a summary tree for data binding. It holds the node's display
 * text, execution and selection state, mark and graph-display status, native handles and child
 * nodes. Most setters store the value and raise PropertyChanged with the property name. A few
 * plain setters raise nothing, so bindings will not see those changes. Mark and shown-status
 * changes also notify mediator colleagues, but only when the item is flagged as a parent for that
 * kind of change and a mediator was resolved at construction. A static switch shared by all items
 * can silence the collapsed-view notification.
 */
using System;
using PcDmisShared;
using System.Collections.ObjectModel;
using Cannoli;
using System.Runtime.InteropServices;
#nullable enable
namespace PcDmisViewModels
{
    public class SummaryTreeViewItem : ViewModelBase
    {
        private string? commandName;
        private bool isExecutionModeOn;
        private bool isExecutingPointerOn;
        private CommandExecutionStatus executingCommandStatus;
        private markstatus markedStatus;
        private Cannoli.v5_0.Interfaces.IMediator? mediatorInstance;
        private bool isMarkParent;
        private bool isItemExpanded;
        private bool isDualArm;
        private ObservableCollection<SummaryTreeViewItem>? childElements;
        private bool isSelected;
        private bool isLastSelectedItem;
        private bool isItemRed;
        private bool isItemInCollapsedView;
        private bool isShowParent;
        private GraphElementStatus shownStatus;
        private int commandType;
        private bool isDCCMode;
        /// <summary>
        /// Public native handle and item data fields, set directly with no notification.
        /// </summary>
        public ulong hItem;
        public ulong itemData;
        private Int32 commandId;
        public bool PreviousIsItemExpanded;
        private bool isModeButtonVisible;
        private bool isMarkButtonVisible;
        private ulong parentHandle;
        /// <summary>
        /// Static, so setting it affects every item at once. It only gates the
        /// IsItemInCollapsedView notification.
        /// </summary>
        public static bool suppressNotification = false;
        private bool hasGraphElement;

        public SummaryTreeViewItem()
        {
            // Resolves the mediator from the IoC container only when one is current. Otherwise it
            // stays null, and MarkedStatus and ShownStatus skip their colleague notifications.
            mediatorInstance = (Cannoli.IoC.Current != null) ? Cannoli.IoC.Current.Container.GetInstance<Cannoli.v5_0.Interfaces.IMediator>() : null;

            // Defaults: the item is expanded, acts as mark and show parent, has its graph element
            // hidden, and has PreviousIsItemExpanded matching the expanded state.
            isMarkParent = true;
            isItemExpanded = true;
            isDualArm = false;
            isSelected = false;
            isLastSelectedItem = false;
            isItemRed = false;
            isItemInCollapsedView = false;
            isShowParent = true;
            shownStatus = GraphElementStatus.Hide;
            isDCCMode = false;
            PreviousIsItemExpanded = true;
        }


        /// <summary>
        /// To String method 
        /// </summary>
        /// <returns> returns the text in the summary tree representing the command. </returns>
        override public string ToString()
        {

            // replace equals with '_' in the command name.
            string tempCommand = commandName.Replace("=", "_");

            GC.KeepAlive(this);
            // For example, a command name of "A=B" yields "A_B".
            return tempCommand;
        }

        public Int32 CommandId
        {
            get { return commandId; }
            // Setting the id raises no change notification.
            set
            {
                commandId = value;
            }
        }

        public Int32 CommandType
        {
            get { return commandType; }
            set
            {
                commandType = value;
                RaisePropertyChanged("CommandType");
            }
        }
        public bool IsItemExpanded
        {
            get { return isItemExpanded; }
            set
            {
                // Records the old value before overwriting it, even when the new value is the
                // same. As a result, PreviousIsItemExpanded always reflects the state just before
                // the last set.
                PreviousIsItemExpanded = isItemExpanded;
                isItemExpanded = value;
                RaisePropertyChanged("IsItemExpanded");
            }
        }

        public bool IsDualArm
        {
            get { return isDualArm; }
            set
            {
                isDualArm = value;
                RaisePropertyChanged("IsDualArm");
            }
        }

        public bool IsMarkParent
        {
            get { return isMarkParent; }
            // Plain setter with no notification; it only decides whether MarkedStatus changes are
            // broadcast.
            set { isMarkParent = value; }
        }

        public string CommandName
        {
            get { return commandName; }
            set
            {
                commandName = value;
                RaisePropertyChanged("CommandName");
            }
        }
        /// <summary>
        /// These visibility flags, like hParent and HasGraphElement below, change without raising
        /// PropertyChanged.
        /// </summary>
        public bool IsModeButtonVisible
        {
            get { return isModeButtonVisible; }
            set { isModeButtonVisible = value; }
        }
        public bool IsDCCMode
        {
            get { return isDCCMode; }
            set
            {
                // Notifies only on an actual change, so assigning the current value is silent.
                if (isDCCMode != value)
                {
                    isDCCMode = value;
                    RaisePropertyChanged("IsDCCMode");
                }
            }
        }
        public markstatus MarkedStatus
        {
            get { return markedStatus; }
            set
            {
                // Same-value assignments are ignored entirely. On a change the item raises
                // PropertyChanged. Then, if it is a mark parent and a mediator exists, it triggers
                // "ChildMarked" and passes itself.
                if (markedStatus != value)
                {
                    markedStatus = value;
                    RaisePropertyChanged("MarkedStatus");
                    if (IsMarkParent)
                    {
                        if (mediatorInstance != null)
                        {
                            mediatorInstance.TriggerColleagues<string>("ChildMarked", this, false);
                        }
                    }
                }
            }
        }

        public bool IsExecutionModeOn
        {
            get { return isExecutionModeOn; }
            set
            {
                isExecutionModeOn = value;
                RaisePropertyChanged("IsExecutionModeOn");
            }
        }
        public bool IsExecutingPointerOn
        {
            get { return isExecutingPointerOn; }
            set
            {
                isExecutingPointerOn = value;
                RaisePropertyChanged("IsExecutingPointerOn");
            }
        }
        public bool IsMarkButtonVisible
        {
            get { return isMarkButtonVisible; }
            set { isMarkButtonVisible = value; }
        }
        public ulong hParent
        {
            get { return parentHandle; }
            set { parentHandle = value; }
        }
        public ObservableCollection<SummaryTreeViewItem>? ChildElements
        {
            get { return childElements; }
            set
            {
                // Replacing the collection notifies; adding or removing children notifies only
                // through the collection's own events.
                childElements = value;
                RaisePropertyChanged("ChildElements");
            }
        }
        public CommandExecutionStatus ExecutingCommandStatus
        {
            get { return executingCommandStatus; }
            set
            {
                executingCommandStatus = value;
                RaisePropertyChanged("ExecutingCommandStatus");
            }
        }
        public bool HasGraphElement
        {
            get { return hasGraphElement; }
            set { hasGraphElement = value; }
        }
        public GraphElementStatus ShownStatus
        {
            get { return shownStatus; }
            set
            {
                // Mirrors MarkedStatus: same-value sets are ignored and bindings are notified.
                // Then "ChildShown" is sent with this item when IsShowParent is true and a
                // mediator was resolved.
                if (shownStatus != value)
                {
                    shownStatus = value;
                    RaisePropertyChanged("ShownStatus");
                    if (IsShowParent)
                    {
                        if (mediatorInstance != null)
                        {
                            mediatorInstance.TriggerColleagues<string>("ChildShown", this, false);
                        }
                    }
                }
            }
        }
        public bool IsShowParent
        {
            get { return isShowParent; }
            // Only decides whether ShownStatus changes reach the mediator; this setter raises
            // nothing itself.
            set { isShowParent = value; }
        }
        public bool IsLastSelectedItem
        {
            get { return isLastSelectedItem; }
            set
            {
                isLastSelectedItem = value;
                RaisePropertyChanged("IsLastSelectedItem");
            }
        }
        public bool IsSelected
        {
            get { return isSelected; }
            set
            {
                // Raises PropertyChanged on every set, even when the value is unchanged.
                isSelected = value;
                RaisePropertyChanged("IsSelected");
            }
        }

        public bool IsItemRed
        {
            get { return isItemRed; }
            set
            {
                isItemRed = value;
                RaisePropertyChanged("IsItemRed");
            }
        }

        public bool IsItemInCollapsedView
        {
            get { return isItemInCollapsedView; }
            set
            {
                // The value is stored even while suppressNotification is set; only the event is
                // skipped, so bound views keep showing the old state.
                isItemInCollapsedView = value;
                if (!suppressNotification)
                {
                    RaisePropertyChanged("IsItemInCollapsedView");
                }
            }
        }
    }
}

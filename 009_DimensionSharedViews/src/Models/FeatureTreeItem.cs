/*
 * Node of a bindable feature tree that holds its children and an optional parent link. Nothing
 * keeps these two in step, so adding to Children leaves the child's Parent unset. Setters notify
 * only on a real change. Toggling IsSelected calls SelectedEvent or UnSelectedEvent, which lets an
 * owner track the current selection. IsMatch starts true, so a new node counts as matching until
 * something clears it.
 */
namespace DimensionSharedViews.Models
{
    using PCDLRN;
    using System;
    using System.Collections.ObjectModel;
    using Feature = PCDLRN.Feature;

    public class FeatureTreeItem : Cannoli.v4_0.Base.NotifyPropertyObject
    {
        private string _FeatureID;
        private int? _SelectedIndex;
        private bool _IsSelected;
        private bool _IsMatch;
        private bool _IsExpanded;

        /// <summary>
        /// Typed as object, so two IDs must be compared with Equals, because == on object compares
        /// references.
        /// </summary>
        public object UniqueID
        {
            get;
            set;
        }

        /// <summary>
        /// Optional callbacks: when they are null, a selection change still happens and only
        /// bindings are notified.
        /// </summary>
        public Action<FeatureTreeItem> SelectedEvent
        {
            get;
            set;
        }

        public Action<FeatureTreeItem> UnSelectedEvent
        {
            get;
            set;
        }

        public FeatureTreeItem Parent
        {
            get;
            set;
        }

        public ObservableCollection<FeatureTreeItem> Children
        {
            get;
            set;
        }

        /// <summary>
        /// Children is never null after construction, but its public setter allows it to be
        /// replaced.
        /// </summary>
        public FeatureTreeItem()
        {
            Children = new ObservableCollection<FeatureTreeItem>();
            // Goes through the setter, so a notification is raised even though nothing is bound
            // yet.
            IsMatch = true;
        }

        public FeatureType FeatureType
        {
            get;
            set;
        }

        public string FeatureID
        {
            get => _FeatureID;
            set
            {
                if (_FeatureID != value)
                {
                    _FeatureID = value;
                    RaisePropertyChanged(() => FeatureID);
                }
            }
        }

        /// <summary>
        /// Nullable, so "no index" is distinct from 0. Lifted equality makes assigning null over
        /// null a no-op.
        /// </summary>
        public int? SelectedIndex
        {
            get => _SelectedIndex;
            set
            {
                if (_SelectedIndex != value)
                {
                    _SelectedIndex = value;
                    RaisePropertyChanged(() => SelectedIndex);
                }
            }
        }

        public bool IsSelected
        {
            get => _IsSelected;
            set
            {
                if (_IsSelected != value)
                {
                    _IsSelected = value;
                    RaisePropertyChanged(() => IsSelected);
                    // The new value picks the callback: true fires SelectedEvent, false fires
                    // UnSelectedEvent, and assigning the value already held fires neither.
                    if (_IsSelected)
                    {
                        SelectedEvent?.Invoke(this);
                    }
                    else
                    {
                        UnSelectedEvent?.Invoke(this);
                    }
                }
            }
        }

        public bool IsMatch
        {
            get => _IsMatch;
            set
            {
                if (_IsMatch != value)
                {
                    _IsMatch = value;
                    RaisePropertyChanged(() => IsMatch);
                }
            }
        }

        public bool IsExpanded
        {
            get => _IsExpanded;
            set
            {
                if (_IsExpanded != value)
                {
                    _IsExpanded = value;
                    RaisePropertyChanged(() => IsExpanded);
                }
            }
        }
    }
}

/*
 * Holds one bindable entry of a list or tree, where Children holds nested entries of the same type
 * to any depth. Every property with a backing field compares the new value with the stored one and
 * calls RaisePropertyChanged with a lambda naming that property only when they differ, so bound
 * views refresh once per real change. Type, Tags and FeatureButtons are plain auto-properties that
 * raise nothing. The constructor sets the starting state, and a consumer fills Children, Tags and
 * FeatureButtons afterwards.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Windows;
using Garrolor.Metrology.Controls.Core;
using Garrolor.Metrology.Controls.Interfaces;
using System.Collections.ObjectModel;


namespace Garrolor.Metrology.Controls
{
	public class ListItem : NotifyPropertyObject, IListItem
	{
		public FeatureControl.IconEnum Type { get; set; }


		private string _name;
		public string Name
		{
			get => _name;
            set
			{
				// Assigning an equal string, including null over null, leaves the field alone and
				// raises nothing.
				if (_name != value)
				{
					_name = value;				
					RaisePropertyChanged(() => Name);
				}
			}
		}

		private bool _IsSelected;
		public bool IsSelected
		{
			get => _IsSelected;
            set
			{
				if (_IsSelected != value)
				{
					_IsSelected = value;
					RaisePropertyChanged(() => IsSelected);
				}
			}
		}

		private bool _IsExpanded;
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

		private Visibility _visibility;
		public Visibility Visibility
		{
			get => _visibility;
            set
			{
				if (_visibility != value)
				{
					_visibility = value;
					RaisePropertyChanged(() => Visibility);
				}
			}
		}

		private bool _IsSelectable;
		public bool IsSelectable
		{
			get => _IsSelectable;
            set
			{
				if (_IsSelectable != value)
				{
					_IsSelectable = value;
					RaisePropertyChanged(() => IsSelectable);
				}
			}
		}

		private bool _FilterIsOn;
		public bool FilterIsOn
		{
			get => _FilterIsOn;
            set
			{
				if (_FilterIsOn != value)
				{
					_FilterIsOn = value;
					RaisePropertyChanged(() => FilterIsOn);
				}
			}
		}

		private Visibility _ChildrenVisibility;
		public Visibility ChildrenVisibility
		{
			get => _ChildrenVisibility;
            set
			{
				if (_ChildrenVisibility != value)
				{
					_ChildrenVisibility = value;
					RaisePropertyChanged(() => ChildrenVisibility);
				}
			}
		}

		private bool _AreChildrenSortable;
		public bool AreChildrenSortable
		{
			get => _AreChildrenSortable;
            set
			{
				if (_AreChildrenSortable != value)
				{
					_AreChildrenSortable = value;
					RaisePropertyChanged(() => AreChildrenSortable);
				}
			}
		}

		private bool _MoveUp;
		public bool MoveUp
		{
			get => _MoveUp;
            set
			{
				if (_MoveUp != value)
				{
					_MoveUp = value;
					RaisePropertyChanged(() => MoveUp);
				}
			}
		}

		private bool _MoveDown;
		public bool MoveDown
		{
			get => _MoveDown;
            set
			{
				if (_MoveDown != value)
				{
					_MoveDown = value;
					RaisePropertyChanged(() => MoveDown);
				}
			}
		}

		private Visibility _moveUpVisibility;
		public Visibility MoveUpVisibility
		{
			get => _moveUpVisibility;
            set
			{
				if (_moveUpVisibility != value)
				{
					_moveUpVisibility = value;
					RaisePropertyChanged(() => MoveUpVisibility);
				}
			}
		}

		private Visibility _moveDownVisibility;
		public Visibility MoveDownVisibility
		{
			get => _moveDownVisibility;
            set
			{
				if (_moveDownVisibility != value)
				{
					_moveDownVisibility = value;
					RaisePropertyChanged(() => MoveDownVisibility);
				}
			}
		}

		/// <summary>
		/// The constructor starts this at -1 rather than the int default of 0, so the first
		/// assignment of 0 does raise a change.
		/// </summary>
		private int _SelectedPosition;
		public int SelectedPosition
		{
			get => _SelectedPosition;
            set
			{
				if (_SelectedPosition != value)
				{
					_SelectedPosition = value;
					RaisePropertyChanged(() => SelectedPosition);
				}
			}
		}

		private int _SortPosition;
		public int SortPosition
		{
			get => _SortPosition;
            set 
			{
				if (_SortPosition != value)
				{
					_SortPosition = value;
					RaisePropertyChanged(() => SortPosition);
				}
			}
		}

		private string _ToolTip;
		public string ToolTip
		{
			get => _ToolTip;
            set
			{
				if (_ToolTip != value)
				{
					_ToolTip = value;
					RaisePropertyChanged(() => ToolTip);
				}
			}
		}

		/// <summary>
		/// Optional tags that can be used for what ever the consuming application wants, the purpus is to give the
		/// consuming appication a way to assign info to ListItems
		/// </summary>
		public List<int> Tags { get; set; } 

		/// <summary>
		/// Only assigning a different collection instance raises a change here; adding or removing
		/// items inside the collection does not pass through this setter.
		/// </summary>
		public SortableListItemCollection<ListItem> _Children;
		public SortableListItemCollection<ListItem> Children
		{
			get => _Children;
            set
			{
				if (_Children != value)
				{
					_Children = value;
					RaisePropertyChanged(() => Children);
				}
			}
		}

        /// <summary>
        /// The constructor never assigns this, so it stays null until a consumer sets it, and
        /// replacing it raises no change notification.
        /// </summary>
        public ObservableCollection<ListItemButton> FeatureButtons { get; set; }

	    private bool _IsLoaded;
	    public bool IsLoaded
	    {
            get => _IsLoaded;
	        set
	        {
	            // Same guard as the other setters, written as an early return.
	            if (_IsLoaded == value) return;
	            _IsLoaded = value;
	            RaisePropertyChanged(()=>IsLoaded);
	        }
	    }

	    public ListItem()
		{
	        // IsLoaded goes from its default false to true here, so this assignment passes the
	        // guard and raises a change during construction.
	        IsLoaded = true;
            // MoveUp, MoveDown, AreChildrenSortable, Visibility and ChildrenVisibility are set to
            // values equal to their field defaults (false, and Visible, the enum's zero value), so
            // these setters return without raising anything. MoveUpVisibility and
            // MoveDownVisibility are not set and also start as Visible.
            MoveUp = false;
			MoveDown = false;
			SelectedPosition = -1;
			Visibility = Visibility.Visible;
			// IsSelectable is the other constructor assignment that changes its field, from false
			// to true.
			IsSelectable = true;
			ChildrenVisibility = Visibility.Visible;			
			AreChildrenSortable = false;
	    }
    }
}

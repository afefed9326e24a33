/*
 * Wraps an INode as a tree item for binding, with a parent link, a sorted TreeNodes list and UI
 * flags stored through the base property bag. A node whose item reports children starts with a
 * single placeholder entry, which lets the view show an expander before children load. Busy
 * changes from the wrapped node come in through an event and are reference-counted by IsBusy,
 * which raises IsBusy on the dispatcher thread. Several capability checks read Current through
 * optional interfaces and return false or null when the item lacks them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Media.Imaging;
using Cannoli.v5_0.Base.Utilities;
using CyteTix.Models.SortableCollectionComponent;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.Adapter.Service.Nodes;

namespace CyteTix.Models
{
  public class TreeNode : ObservableHierarchy<INode, TreeNode>, IComparable<TreeNode>
  {
    /// <summary>
    /// Used as a counter of nested busy requests; only its size matters, never the pushed values.
    /// </summary>
    private readonly Stack<Boolean> _isBusyStack;

    /// <summary>
    /// The placeholder is the null reference itself, so a list holding one null entry means
    /// "children not fetched yet".
    /// </summary>
    public static readonly TreeNode EmptyPlaceHolderTreeNode = null;

    // Readonly because we want to make sure an instance is unique based on content/address
    public TreeNode Parent { get; }

    public IServiceCRUDable GetParentService()
    {
      if (Current is IParentService service) return service.ParentService;

      return null;
    }

    public SortableObservableCollection<TreeNode> TreeNodes { get; set; }

    /// <summary>
    /// Thumbnail and IconPathData read the same Data value. Whichever type it holds, a BitmapImage
    /// or a String, the other property returns null.
    /// </summary>
    public BitmapImage Thumbnail
    {
      get
      {
        var hasIcon = Current as IHasThumbnail;
        return hasIcon?.Data as BitmapImage;
      }
    }


    public String IconPathData
    {
      get
      {
        var hasIcon = Current as IHasThumbnail;
        return hasIcon?.Data as String;
      }
    }

    /// <summary>
    ///   True when getting children
    /// </summary>
    public Boolean IsLoading { get; set; }

    public Boolean IsLoaded { get; set; }

    public Boolean IsNodeExpanded
    {
      get { return Get<Boolean>();}
      set { Set(value); }
    }

    public Boolean IsNodeSelected
    {
      get { return Get<Boolean>(); }
      set { Set(value); }
    }

    public Boolean IsEditing
    {
      get { return Get<Boolean>(); }
      set { Set(value); }
    }

    public Boolean IsVisible
    {
      get { return Get<Boolean>(); }
      set { Set(value); }
    }

    public Boolean IsBusy
    {
      get { return _isBusyStack.Count != 0; }
      // Each true pushes and each false pops, and the event fires only when the count crosses
      // zero. Example: true, true gives a count of 2 with one event. Then false leaves 1 with no
      // event, and a second false reaches 0 and raises the event. A false at 0 is ignored.
      set
      {
        var change = false;
        if (value)
        {
          _isBusyStack.Push(true);
          if (_isBusyStack.Count == 1)
          {
            change = true;
          }
        }
        else
        {
          if (_isBusyStack.Count > 0)
          {
            _isBusyStack.Pop();
            // Reread back here in case the original isBusy was pushed off the front of the stack
            if (_isBusyStack.Count == 0)
            {
              change = true;
            }

          }
        }

        // If we changed the true / false state of IsBusy, then raise the event
        if (change)
        {
          // When CheckAccess is false the call is off the dispatcher thread and Invoke marshals
          // the raise to it; on the dispatcher thread the event is raised directly.
          if (!Dispatcher.CheckAccess())
            Dispatcher.Invoke(() => RaisePropertyChanged("IsBusy"));
          else
            RaisePropertyChanged("IsBusy");
        }
      }
    }

    /// <summary>
    ///   Current item is selected root
    /// </summary>
    public Boolean IsCurrentLeaf
    {
      get { return Get<Boolean>(); }
      set { Set(value); }
    }

    /// <summary>
    ///   Show the"mini" folder icon.
    /// </summary>
    public Boolean ShowMiniFolderIcon
    {
      get
      {
        if (!(Current is IContainer containerObject)) return false;

        // A RootNode shows the icon even when it has no children.
        return containerObject is RootNode || containerObject.HasChildren;
      }
    }

    public Boolean HasCreationDetails
    {
      get
      {
        if (Current is ICreationDetails node)
        {
          // new DateTime() is DateTime.MinValue, so an unset, default date counts as having no
          // details.
          return node.CreationDate > new DateTime();
        }
        return false;
      }
    }

    public Boolean HasExecutionDetails
    {
      get
      {
        if (Current is IExecutionDetails node)
        {
          return node.LastExecutionDate > new DateTime();
        }
        return false;
      }
    }

    /// <summary>
    /// Items that are not IContainer fall back to the loaded Children collection.
    /// </summary>
    public virtual Boolean HasChildren
    {
      get
      {
        if (Current is IContainer item)
        {
          return item.HasChildren;
        }
        return Children.Any();
      }
      private set
      {
        if (Current is IContainer item)
        {
          item.HasChildren = value;
          if (!Designer.IsInDesignModeStatic)
            RaisePropertyChanged("HasChildren");
        }
      }
    }

    /// <summary>
    /// True only in the state the constructor creates: exactly one entry, and that entry is the
    /// null placeholder.
    /// </summary>
    public Boolean IsTreeNodesUnInitialized
    {
      get { return TreeNodes != null && TreeNodes.Count == 1 && TreeNodes[0] == EmptyPlaceHolderTreeNode; }
    }



    private readonly NLog.Logger _logger = NLog.LogManager.GetCurrentClassLogger();

    /// <summary>
    /// TreeNodes sorts ascending by Name. Each insert into it triggers a full re-sort through
    /// SortableObservableCollection.
    /// </summary>
    public TreeNode(INode i_Current, TreeNode i_Parent = null)
      : base(i_Current)
    {
      _isBusyStack = new Stack<bool>();
      Parent        = i_Parent;
      IsVisible = true;
      TreeNodes     = new SortableObservableCollection<TreeNode>()
      {
        SortDescription = new SortDescription() { Direction = SortDirection.Ascending, PropertyName = "Name" }
      };

      // HasChildren must be read after Current is set by the base constructor, since it queries
      // the wrapped item.
      if (HasChildren)
      {
        // Create our "have a look" placeholder for the UI
        TreeNodes.Add(EmptyPlaceHolderTreeNode);
      }

      var busyState = i_Current as IBusyStateChanged;
      if (busyState != null)
      {
        busyState.OnBusyStateChanged += OnBusyStateChanged;
      }
    }

    /// <summary>
    /// Copies the node's busy flag into IsBusy, so one true pushes a new level and one false pops
    /// one.
    /// </summary>
    void OnBusyStateChanged(INode i_Node)
    {
      var isBusy = i_Node as IBusy;
      if (isBusy != null)
      {
        IsBusy = isBusy.IsBusy;
      }
    }

    public void RefreshTreeNodes()
    {
      RaisePropertyChanged("");
      RaisePropertyChanged("TreeNodes");
    }

    public void AddChildren(IEnumerable<INode> i_NodeCanBeParents)
    {
      // We don't have to add the children if we're a leaf(container)
      if (i_NodeCanBeParents == null) return;

      // Convert only the valid children into TreeNodes
      foreach (var node in i_NodeCanBeParents)
      {
        AddChild(node);
      }
    }

    public TreeNode AddChild(INode i_ChildNode)
    {
      var child = new TreeNode(i_ChildNode, this);

      Children.Add(child);
      RaisePropertyChanged("Children");

      return child;
    }

    /// <summary>
    ///   Remove a child from our children collection
    /// </summary>
    /// <param name="i_ChildNode">Node that will get removed.</param>
    public void RemoveChild(TreeNode i_ChildNode)
    {
      Children.Remove(i_ChildNode);
      RaisePropertyChanged("Children");
    }


    /// <summary>
    /// Yields the nearest ancestor first, then walks up recursively to the root. With no argument
    /// it starts from this node; a root yields nothing.
    /// </summary>
    public IEnumerable<TreeNode> Ancestors(TreeNode i_Node = null)
    {
      var parent = i_Node == null ? Parent : i_Node.Parent;
      if (parent != null)
      {
        yield return parent;
        foreach (var grandparent in Ancestors(parent))
          yield return grandparent;
      }
    }

    public override String ToString()
    {
      return $"{Name} Children:{Children.Count}";
    }

    public Int32 CompareTo(TreeNode i_Other)
    {
      // Ordinal comparison is case-sensitive by code point, so "B" sorts before "a".
      return String.Compare(Name, i_Other.Name, StringComparison.Ordinal);
    }

    public void Refresh()
    {
      RaisePropertyChanged("");
      RaisePropertyChanged("HasChildren");
    }

    public virtual String Name
    {
      get { return Current != null ? Current.Name : String.Empty; }
      set
      {
        // Writes straight through to the wrapped item. Outside design mode, renaming also ends
        // edit mode.
        Current.Name = value;
        if (!Designer.IsInDesignModeStatic)
        {
          RaisePropertyChanged("Name");
          IsEditing = false;
        }
      }
    }

    public async Task RefreshThumbnail()
    {
      // The thumbnail service is found through the parent's item, not this one. Load errors are
      // logged, and change notices are raised whether or not the load ran.
      var serviceCrudable = Parent.GetParentService();
      var service = serviceCrudable as IServiceThumbnailLoad;
      if (service != null)
      {
        try
        {
          // Try run the thumbnail download.
          await Task.Run(() => { return service.ThumbnailLoad(null, Current as IHasThumbnail); });
        }
        catch (Exception e)
        {
          _logger.Error(e);
        }
      }

      RaisePropertyChanged("");
      RaisePropertyChanged("HasChildren");
    }
  }
}

/*
 * Holds the state of an archive view as bindable properties on top of the data list and selection
 * inherited from ViewModelData. Each setter stores its value and then raises a change notification
 * under the property's own name, so a bound view refreshes after every assignment. Nothing here
 * validates values or ties one property to another.
 */
using Cannoli.v5_0.Interfaces.ViewModels;
using System.Runtime.CompilerServices;
using System.Collections.Generic;
using UserControls.ArchiveIf;
using UserControls.DataIf;

namespace UserControls.ArchiveViewIf
{
  internal class ViewModelArchive : ViewModelData, IViewModelArchive
  {
    /// <summary>
    /// Starts as an empty list, so Infos is non-null before any assignment. Replacing the list
    /// through the setter notifies, but adding items to the existing list raises no notification,
    /// because List&lt;string&gt; does not report changes.
    /// </summary>
    private List<string> infos = new List<string>();
    private IArchive archiveFolder;
    private string selectedInfo;
    private string infoEdited;
    private bool customFiltering;
    private bool dropDownOpen;
    private bool canGraph;
    private bool displayGraph;

    public IArchive ArchiveFolder
    {
      get
      {
        return this.archiveFolder;
      }
      set
      {
        this.archiveFolder = value;
        this.NotifyChangedThis("ArchiveFolder");
      }
    }

    public List<string> Infos
    {
      get
      {
        return this.infos;
      }
      set
      {
        this.infos = value;
        this.NotifyChangedThis("Infos");
      }
    }

    public string SelectedInfo
    {
      get
      {
        return this.selectedInfo;
      }
      set
      {
        this.selectedInfo = value;
        this.NotifyChangedThis("SelectedInfo");
      }
    }

    public string InfoEdited
    {
      get
      {
        return this.infoEdited;
      }
      set
      {
        this.infoEdited = value;
        this.NotifyChangedThis("InfoEdited");
      }
    }

    public bool CustomFiltering
    {
      get
      {
        return this.customFiltering;
      }
      set
      {
        this.customFiltering = value;
        this.NotifyChangedThis("CustomFiltering");
      }
    }

    public bool DropDownOpen
    {
      get
      {
        return this.dropDownOpen;
      }
      set
      {
        this.dropDownOpen = value;
        this.NotifyChangedThis("DropDownOpen");
      }
    }

    public bool CanGraph
    {
      get
      {
        return this.canGraph;
      }
      set
      {
        this.canGraph = value;
        this.NotifyChangedThis("CanGraph");
      }
    }

    public bool DisplayGraph
    {
      get
      {
        return this.displayGraph;
      }
      set
      {
        this.displayGraph = value;
        this.NotifyChangedThis("DisplayGraph");
      }
    }
  }
}

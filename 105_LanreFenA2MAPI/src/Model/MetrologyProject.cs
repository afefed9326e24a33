/*
 * Models a part as a project holding a CAD collection and a feature collection, and keeps a list
 * of such projects. A project built from a Part item can be filled through AddObjectsInternal,
 * which converts the part's primitives and features and routes them into the collections without
 * publishing. IsInitialize and SetInitializeInternal cascade from the project to its features and
 * CADs. MetrologyProjects registers each project in the shared dictionary; its public add and
 * remove methods publish created and deleted events, while the internal ones only raise local
 * events.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using LanreFen.A2M.API.Model.Primitives;
using LanreFen.A2M.API.Messages;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Extensions;
using LanreFen.BlueFire.Core.Framework;
using BlueFire.Core.Data.Parts;
using BlueFire.Communication.Channel.Interfaces;
using LanreFen.A2M.API.Interfaces;
using BlueFire.Core.Data;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Attributes;
using LanreFen.BlueFire.Core.Conversion;
using BlueFire.Communication.Messaging;

namespace LanreFen.A2M.API.Model
  {
  [Serializable]
  [TypeMapping( typeof ( Part ) )]
  public class MetrologyProject : MetrologyVisualItem
  {
    #region CTors & Dtors
    /// <summary>
    /// Each constructor creates both collections with this project as their Parent, so removals
    /// from either collection go through RemoveChild below.
    /// </summary>
    public MetrologyProject(Guid id) : base(id)
      {
      Cads = new MetrologyCads(MetrologyComponent.Publisher, this);
      Features = new MetrologyFeatures(MetrologyComponent.Publisher, this);
      }

    [JsonConstructor]
    public MetrologyProject( )
      {
      Cads = new MetrologyCads( MetrologyComponent.Publisher, this );
      Features = new MetrologyFeatures( MetrologyComponent.Publisher, this );
      }
    internal MetrologyProject(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
      {
      Cads = new MetrologyCads(publisher, this);
      Features = new MetrologyFeatures(publisher, this);
      }
    #endregion
    #region Public properties

    public MetrologyFeatures Features { get; }
    public MetrologyCads Cads { get; }
    public string FilePath { get; set; }
    /// <summary>
    /// Does not call the base setter, so switching the project itself publishes no created event;
    /// the cascade to Features reaches each feature's setter, which does publish for features not
    /// yet initialized.
    /// </summary>
    internal override bool IsInitialize
      {
      get => _isInitialize;
      set
        {
        _isInitialize = value;
        Features.IsInitialize = value;
        Cads.IsInitialize = value;
        }
      }
    #endregion
    #region Private methods & Public methods

    /// <summary>
    /// Looks in the shared component-wide dictionary, so it can return any registered item, not
    /// only this project's.
    /// </summary>
    public bool TryGetItem(BfKey key, out MetrologyItem item)
    {
      return Bf2Metrology.TryGetValue(key, out item);
    }
    /// <summary>
    /// Children have the project as their Parent, so both collections receive the item, and each
    /// acts only on its own type.
    /// </summary>
    internal override void RemoveChild( MetrologyItem item )
      {
      Features.RemoveChild( item );
      Cads.RemoveChild( item );
      }
    /// <summary>
    /// Uses the converter passed to the Item constructor. Primitives that do not convert to CAD
    /// primitives, and items that do not convert to features, are dropped.
    /// </summary>
    internal void AddObjectsInternal( Item item )
      {
      if ( !( item is Part part ) )
        return;

      foreach ( Primitive dataItem in part.Primitives )
        {
        if ( _converter.TryConvert( dataItem, out MetrologyItem metItem ) )
          if ( metItem is MetrologyCadPrimitive prim )
            Cads.AddCadInternal(prim);
        }

      foreach ( Item modelItem in part.Features )
        {
        if ( _converter.TryConvert( modelItem, out MetrologyItem metItem ) )
          if ( metItem is MetrologyFeature feature )
            Features.AddFeatureInternal( feature );
        }
      }
    internal override Item Convert()
      {
      var item = new Part();
      Map( item );
      return item;
      }
    internal override void Map(Item item)
      {
      base.Map( item );
      // Exported parts carry no physical parent.
      if ( item is Part part )
        {
        part.PhysicalParent = null;
        }
      }
    internal override void SetInitializeInternal()
      {
      Features.SetInitializeInternal();
      Cads.SetInitializeInternal();
      base.SetInitializeInternal();
      }

    #endregion
    }

  /// <summary>
  /// Top-level list of projects; unlike features and CADs, each project's Parent is this
  /// collection.
  /// </summary>
  public class MetrologyProjects : MetrologyItem , IEnumerable < MetrologyProject >
    {
    #region Private members
    private readonly List<MetrologyProject> _projects = new List<MetrologyProject>();

    #endregion
    #region Public events

    public event EventHandler< MetrologyProject > OnProjectAdded;
    public event EventHandler< BfKey > OnProjectDeleted;
    #endregion

    #region CTors & Dtors
    internal MetrologyProjects()
      {
      }
    #endregion
    #region Private methods & Public methods

    internal override void RemoveChild( MetrologyItem item )
      {
      if ( item is MetrologyProject project )
        RemoveProjectInternal( project );
      base.RemoveChild( item );
      }

    private void AddProjectBasic( MetrologyProject project )
      {
      project.Parent = this;
      _projects.Add( project );
      Bf2Metrology[ project.Id ] = project;
      }
    internal void AddProjectInternal( MetrologyProject project )
      {
      AddProjectBasic( project );
      OnProjectAdded?.Invoke( this, project );
      }

    /// <summary>
    /// Publishes the created event first and then sets IsInitialize, which publishes nothing for
    /// the project itself but cascades so that its uninitialized features publish their own events.
    /// No duplicate check is made here.
    /// </summary>
    public void AddProject( MetrologyProject project )
      {
      AddProjectBasic( project );
      _publisher.Publish( new MetrologyCreatedEvent( project.Convert() ) );
      project.IsInitialize = true;
      }

    /// <summary>
    /// Dictionary removal is left to Delete.
    /// </summary>
    internal void RemoveProjectInternal( MetrologyProject project )
      {
      _projects.Remove( project );
      OnProjectDeleted?.Invoke( this, project.Id );
      }

    /// <summary>
    /// Publishes the deletion whether or not the project is initialized.
    /// </summary>
    public void RemoveProject( MetrologyProject project )
      {
      if ( !Bf2Metrology.ContainsKey( project.Id ) )
        return;

      _projects.Remove( project );
      Bf2Metrology.Remove( project.Id );
      _publisher.Publish( new ItemDeletedEvent( project.Convert() ) );
      }

    public IEnumerator < MetrologyProject > GetEnumerator()
      {
      return _projects.GetEnumerator( );
      }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
      return GetEnumerator( );
      }

    /// <summary>
    /// Raises OnProjectAdded without adding the project to the list.
    /// </summary>
    internal void FireProjectAdded(MetrologyProject project)
      {
      OnProjectAdded?.Invoke(this, project);
      }

    public void Clear()
      {
      _projects.Clear();
      }
    #endregion
    }
  }

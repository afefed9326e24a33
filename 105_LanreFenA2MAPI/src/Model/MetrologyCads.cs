/*
 * Holds a project's CAD primitives in an ordered list and registers each one in the component-wide
 * Id-to-item dictionary. The ...Internal methods apply changes that arrive from outside and notify
 * local subscribers through OnCadAdded and OnCadRemoved. AddCad and RemoveCad serve local callers:
 * they skip Ids that are already registered, and RemoveCad publishes the deletion once the
 * collection is initialized. The IsInitialize flag is pushed down to every CAD, so the collection
 * and its CADs switch state together.
 */
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using LanreFen.A2M.API.Model.Primitives;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Extensions;
using LanreFen.BlueFire.Core.Framework;
using System;
using System.Collections.Generic;
using System.IO;

namespace LanreFen.A2M.API.Model
  {
  public class MetrologyCads : MetrologyItem, IEnumerable < MetrologyCadPrimitive >
    {
    private readonly List<MetrologyCadPrimitive> _cads = new List<MetrologyCadPrimitive>();

    #region CTors & Dtors

    internal MetrologyCads( IPublisher publisher, MetrologyProject parentProject )
      {
      Parent = parentProject;
      }
    #endregion

    #region Public events

    public event EventHandler<MetrologyCadPrimitive> OnCadAdded;
    public event EventHandler<BfKey> OnCadRemoved;

    #endregion

    #region API

    internal override bool IsInitialize
      {
      get => _isInitialize;
      set
        {
        _isInitialize = value;
        foreach ( MetrologyCadPrimitive cad in _cads )
          cad.IsInitialize = value;
        }
      }
    /// <summary>
    /// Each CAD's Parent is the owning project, not this collection, so a CAD's Delete goes through
    /// MetrologyProject.RemoveChild, which hands it back here. The full path is set only when a CAD
    /// setting exists; it is the library folder joined with CadId plus the CAD extension constant.
    /// </summary>
    private void AddCadBasic( MetrologyCadPrimitive cad )
      {
      if ( !MetrologyComponent.CadSetting.IsNull( ) )
        cad.CadFullPath = Path.Combine( MetrologyComponent.CadSetting.CadLibraryFolderPath, cad.CadId + BlueFireConstants.CadExtension );
      cad.Parent = Parent;
      _cads.Add( cad );
      Bf2Metrology[ cad.Id ] = cad;
      }
    internal void AddCadInternal( MetrologyCadPrimitive cad )
      {
      AddCadBasic( cad );
      OnCadAdded?.Invoke( this, cad );
      }
    public void AddCad( MetrologyCadPrimitive cad )
      {
      // The check runs against the component-wide dictionary, so an Id held by any item, not only
      // a CAD, makes this call a no-op.
      if ( Bf2Metrology.ContainsKey( cad.Id ) )
        return;

      AddCadBasic( cad );
      // Setting the flag on the newly added CAD lets it follow a collection that is already
      // initialized.
      if ( IsInitialize )
        cad.IsInitialize = true;
      }

    internal void RemoveCadInternal( MetrologyCadPrimitive cad )
      {
      // The dictionary check stops a CAD that was never registered, or was already removed, from
      // raising OnCadRemoved.
      if ( !Bf2Metrology.ContainsKey( cad.Id ) )
        return;

      _cads.Remove( cad );
      Bf2Metrology.Remove( cad.Id );
      OnCadRemoved?.Invoke( this, cad.Id );
      }
    public void RemoveCad( MetrologyCadPrimitive cad )
      {
      if ( !Bf2Metrology.ContainsKey( cad.Id ) )
        return;

      _cads.Remove( cad );
      Bf2Metrology.Remove( cad.Id );
      if ( IsInitialize )
        _publisher.Publish( new ItemDeletedEvent( cad.Convert( ) ) );
      }
    /// <summary>
    /// Marks every CAD and then the collection without going through the IsInitialize setters.
    /// </summary>
    internal override void SetInitializeInternal()
      {
      foreach ( MetrologyCadPrimitive cad in _cads )
        cad.SetInitializeInternal();
      base.SetInitializeInternal();
      }
    internal override void RemoveChild( MetrologyItem item )
      {
      if ( item is MetrologyCadPrimitive cad )
        RemoveCadInternal( cad );
      base.RemoveChild( item );
      }
    /// <summary>
    /// Empties only the list; dictionary entries stay in place.
    /// </summary>
    public void Clear()
      {
      _cads.Clear( );
      }

    public IEnumerator < MetrologyCadPrimitive > GetEnumerator()
      {
      return _cads.GetEnumerator( );
      }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
      return GetEnumerator( );
      }

    #endregion
    }
  }

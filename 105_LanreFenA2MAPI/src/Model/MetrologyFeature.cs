/*
 * Models a feature that owns at most one nominal primitive, together with its constraint, ring and
 * validity, and groups such features per project. A feature built from a Feature item converts
 * that item's primitives through the converter and keeps the last one that converts as Nominal.
 * Once the feature is initialized, local property changes and nominal replacements are published
 * as events. OnPropertyChanged and the ...Internal methods apply remote updates without publishing
 * and raise local events instead. MetrologyFeatures keeps the list, registers each feature in the
 * shared dictionary and cascades IsInitialize to its features.
 */
using System;
using System.Collections.Generic;
using LanreFen.A2M.API.Model.Primitives;
using Newtonsoft.Json;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Extensions;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Core.Data.Primitives;
using BlueFire.Core.Data.Features;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Features.Constraints;
using LanreFen.A2M.API.Interfaces;
using BlueFire.Communication.Messaging;
using LanreFen.BlueFire.Core.Attributes;
using LanreFen.BlueFire.Core.Conversion;

namespace LanreFen.A2M.API.Model
  {
  [TypeMapping( typeof ( Feature ) )]
  public class MetrologyFeature : MetrologyVisualItem
    {
    #region Private members

    private bool? _isValid;
    private FeatureConstraint _constraint;
    private Ring _ring;
    #endregion
    #region Public events

    public event EventHandler< MetrologyPrimitive > OnNominalAdded;
    public event EventHandler< BfKey > OnNominalRemoved;

    #endregion
    #region CTors & Dtors
    [JsonConstructor]
    public MetrologyFeature( )
      {

      }

    public MetrologyFeature(Guid id) : base(id)
      {
      }

    /// <summary>
    /// Items that are not a Feature keep only what the base constructor copied. Each converted
    /// primitive goes through AddPrimitiveInternal, which overwrites Nominal, so with two
    /// primitives the second ends up as the nominal while both are registered in the dictionary.
    /// </summary>
    internal MetrologyFeature(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
      {
      if ( !( item is Feature feature ) )
        return;

      _constraint = feature.Constraint;
      _ring = feature.Ring;
      foreach ( Primitive primitive in feature.Primitives )
        {
        if ( converter.TryConvert( primitive, out MetrologyItem metItem ) )
          if ( metItem is MetrologyPrimitive prim )
            AddPrimitiveInternal(prim);
        }
      }
    #endregion

    #region Public properties
    /// <summary>
    /// Replaced only through SetNominal, RemoveNominal and the internal add and remove paths.
    /// </summary>
    public MetrologyPrimitive Nominal { get; private set; }

    /// <summary>
    /// Publishes only once the feature is initialized; Constraint and Ring below follow the same
    /// rule.
    /// </summary>
    public bool? IsValid
      {
      get { return _isValid; }
      private set
        {
        _isValid = value;
        if ( IsInitialize )
          _publisher.Publish( new PropertyChangedEvent( Id , "IsValid", value ) );
        }
      }
    /// <summary>
    /// Gets the feature's measurement constraint.
    /// </summary>
    /// <value>
    ///    The <see cref="FeatureConstraint"/>.
    /// </value>
    public FeatureConstraint Constraint
      {
      get => _constraint;
      set
        {
        _constraint = value;
        if ( IsInitialize )
          _publisher.Publish( new PropertyChangedEvent( Id , "Constraint", value ) );
        }
      }

    /// <summary>
    /// Gets this feature's subject.
    /// </summary>
    /// <value>
    ///    The <see cref="Ring"/>.
    /// </value>
    public Ring Ring
      {
      get => _ring;
      set
        {
        _ring = value;
        if ( IsInitialize )
          _publisher.Publish( new PropertyChangedEvent( Id , "Ring", value ) );
        }
      }
    /// <summary>
    /// Calls the base setter, so a feature that switches from uninitialized to initialized
    /// publishes its own created event, and then cascades the flag to the nominal.
    /// </summary>
    internal override bool IsInitialize
      {
      get => _isInitialize;
      set
        {
        base.IsInitialize = value;
        if ( !Nominal.IsNull( ) )
          Nominal.IsInitialize = value;
        }
      }
    #endregion
    #region Private methods & Public methods
    internal override Item Convert()
      {
      var feature = new Feature();
      Map( feature );
      return feature;
      }

    /// <summary>
    /// Emits at most one primitive. Geometry is derived from the converted primitive's runtime type
    /// name and is left untouched when there is no nominal.
    /// </summary>
    internal override void Map(Item item)
      {
      base.Map( item );
      if ( item is Feature feature )
        {
        feature.Primitives = new List<Primitive>();
        if ( !Nominal.IsNull( ) && (Nominal.Convert() is Primitive primitive))
          {
          feature.Primitives.Add( primitive );
          feature.Geometry = GeometriesConverter.GetGeometryType( primitive.GetType( ).Name );
          }

        feature.IsValid = IsValid;
        feature.Constraint = Constraint;
        feature.Ring = Ring;
        }
      }


    /// <summary>
    /// Remote changes write the backing fields directly, so nothing is published back; a value of
    /// the wrong type becomes null through the as cast. Other names fall through to the base, which
    /// handles only Name.
    /// </summary>
    internal override void OnPropertyChanged(string propertyName, object value)
      {
      if ( propertyName.Equals( "Constraint" ) )
        {
        _constraint = value as FeatureConstraint;
        FirePropertyChanged( propertyName, value );
        }
      else if ( propertyName.Equals( "Ring" ) )
        {
        _ring = value as Ring;
        FirePropertyChanged( propertyName, value );
        }
      else
        base.OnPropertyChanged( propertyName, value );
      }

    /// <summary>
    /// Removal of the child from the dictionary is handled by Delete, which calls this first.
    /// </summary>
    internal override void RemoveChild( MetrologyItem item )
      {
      if ( item is MetrologyPrimitive primitive )
        RemovePrimitiveInternal( primitive );
      base.RemoveChild( item );
      }
    /// <summary>
    /// Registers the primitive under its Id without removing the previous nominal's entry;
    /// SetNominal removes the old nominal before it calls this.
    /// </summary>
    private void AddPrimitiveBasic( MetrologyPrimitive primitive )
      {
      primitive.Parent = this;
      Bf2Metrology[ primitive.Id ] = primitive;
      Nominal = primitive;
      }
    internal void AddPrimitiveInternal(MetrologyPrimitive primitive)
      {
      AddPrimitiveBasic( primitive );
      OnNominalAdded?.Invoke( this, primitive );
      }

    /// <summary>
    /// When the current nominal is the same object or has the same Id, CheckDifferenceAndUpdate
    /// copies the changed properties onto it in place and the method stops. Otherwise the old
    /// nominal is removed, with its deletion published if the feature is initialized, and the new
    /// one is attached. Passing null just clears the nominal.
    /// </summary>
    public void SetNominal(MetrologyPrimitive primitive)
      {
      if ( !Nominal.IsNull() && Nominal.CheckDifferenceAndUpdate(primitive))
        return;

      RemoveNominal( );
      if ( primitive.IsNull( ) )
        return;
      AddPrimitiveBasic( primitive );
      if ( IsInitialize )
        primitive.IsInitialize = true;
      }
    /// <summary>
    /// Publishes the deletion before clearing Nominal, because Convert needs the nominal to still
    /// be set.
    /// </summary>
    public void RemoveNominal( )
      {
      if ( !Nominal.IsNull() )
        {
        Bf2Metrology.Remove( Nominal.Id );
        if ( IsInitialize )
          _publisher.Publish( new ItemDeletedEvent( Nominal.Convert( ) ) );
        Nominal = null;
        }
      }

    /// <summary>
    /// Clears the nominal without publishing, for deletions that came from outside; dictionary
    /// cleanup is left to Delete.
    /// </summary>
    public void RemovePrimitiveInternal( MetrologyPrimitive primitive )
      {
      Nominal = null;
      OnNominalRemoved?.Invoke( this, primitive.Id );
      }
    /// <summary>
    /// Marks the nominal first and then the feature, without publishing created events.
    /// </summary>
    internal override void SetInitializeInternal()
      {
      Nominal?.SetInitializeInternal();
      base.SetInitializeInternal();
      }
    #endregion
    }

  /// <summary>
  /// A project's features; each feature's Parent is set to the project, not to this collection.
  /// </summary>
  public class MetrologyFeatures : MetrologyItem, IEnumerable < MetrologyFeature >
    {
    #region Private members

    private readonly List< MetrologyFeature > _features = new List <MetrologyFeature >( );
    #endregion
    #region Public events

    public event EventHandler< MetrologyFeature > OnFeatureAdded;
    public event EventHandler< BfKey > OnFeatureRemoved;
    #endregion

    #region CTors & Dtors

    internal MetrologyFeatures( IPublisher publisher, MetrologyProject parentProject )
      {
      Parent = parentProject;
      }
    #endregion
    #region Private methods & Public methods
    internal override void RemoveChild( MetrologyItem item )
      {
      if ( item is MetrologyFeature feature )
        RemoveFeatureInternal( feature );
      base.RemoveChild( item );
      }

    private void AddFeatureBasic( MetrologyFeature feature )
      {
      feature.Parent = Parent;
      _features.Add( feature );
      Bf2Metrology[ feature.Id ] = feature;
      }

    internal void AddFeatureInternal( MetrologyFeature feature )
      {
      AddFeatureBasic( feature );
      OnFeatureAdded?.Invoke( this, feature );
      }

    /// <summary>
    /// An Id already registered to a feature merges into that feature: only the nominal is carried
    /// over through SetNominal, and the incoming object is not added. An Id registered to a
    /// non-feature falls through, and its dictionary entry is overwritten.
    /// </summary>
    public void AddFeature( MetrologyFeature feature )
      {
      if ( Bf2Metrology.TryGetValue( feature.Id, out MetrologyItem item ) )
        if ( item is MetrologyFeature f )
          {
          f.SetNominal( feature.Nominal );
          return;
          }
      AddFeatureBasic( feature );
      if ( IsInitialize )
        feature.IsInitialize = true;
      }

    /// <summary>
    /// Leaves the dictionary entry to Delete, which reaches this through the project before
    /// removing the Id itself.
    /// </summary>
    internal void RemoveFeatureInternal( MetrologyFeature feature )
      {
      if ( !Bf2Metrology.ContainsKey( feature.Id ) )
        return;

      _features.Remove( feature );
      OnFeatureRemoved?.Invoke( this, feature.Id );
      }

    /// <summary>
    /// Publishes the deletion only when the collection is initialized; no local event is raised.
    /// </summary>
    public void RemoveFeature( MetrologyFeature feature )
      {
      if ( !Bf2Metrology.ContainsKey( feature.Id ) )
        return;

      _features.Remove( feature );
      Bf2Metrology.Remove( feature.Id );
      if ( IsInitialize )
        _publisher.Publish( new ItemDeletedEvent( feature.Convert( ) ) );
      }
    internal override void SetInitializeInternal()
      {
      foreach ( MetrologyFeature feature in _features )
        feature.SetInitializeInternal();
      base.SetInitializeInternal();
      }

    public void Clear()
      {
      _features.Clear( );
      }

    public IEnumerator < MetrologyFeature > GetEnumerator()
      {
      return _features.GetEnumerator( );
      }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
      return GetEnumerator( );
      }

    /// <summary>
    /// Sets only the field rather than calling the base setter, so the collection itself publishes
    /// nothing, while each feature's own setter publishes its created event.
    /// </summary>
    internal override bool IsInitialize
      {
      get => _isInitialize;
      set
        {
        _isInitialize = value;
        foreach ( MetrologyFeature feature in _features )
            feature.IsInitialize = value;
        }
      }
    #endregion
    }
  }

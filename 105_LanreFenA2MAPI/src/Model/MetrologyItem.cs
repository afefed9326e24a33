/*
 * Base of the metrology model: each item has an Id, a name, a parent and an initialized flag, and
 * shares the component-wide Id-to-item dictionary. Before initialization, changes stay local. Once
 * initialized, setters publish property-changed events, and the switch to true publishes a created
 * event carrying the item converted to a data Item through Convert and Map. Remote updates arrive
 * through OnPropertyChanged and Delete, which update state and raise the local PropertyChanged and
 * OnDeleted events.
 */
using global::System;
using global::System.Collections;
using global::System.Collections.Generic;
using global::System.Reflection;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Core.Data;
using LanreFen.A2M.API.Interfaces;
using LanreFen.A2M.API.Messages;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Extensions;
using LanreFen.BlueFire.Core.Framework;

namespace LanreFen.A2M.API.Model
  {
  public class MetrologyItem
    {
    protected readonly IMetrologyConverter _converter;
    protected readonly IPublisher _publisher;
    protected bool _isInitialize;
    private string _name;

    public BfKey Id { get; } = new BfKey( Guid.NewGuid( ) );
    /// <summary>
    /// Used for items created locally; the publisher and dictionary come from MetrologyComponent's
    /// static state.
    /// </summary>
    protected MetrologyItem( )
    {
      _publisher       = MetrologyComponent.Publisher;
      Bf2Metrology = MetrologyComponent.Bf2Metrology;
  }
    protected MetrologyItem(System.Guid id) : this()
      {
      Id = new BfKey(id);
      }

    /// <summary>
    /// Starts initialized because the item already exists on the other side, so a later
    /// IsInitialize = true publishes no second created event. The Id is taken from the item so that
    /// dictionary keys match the remote ones.
    /// </summary>
    internal MetrologyItem(Item item, IMetrologyConverter converter, IPublisher publisher)
      {
      _converter = converter;
      _publisher = publisher;
      _isInitialize = true;
      Bf2Metrology = MetrologyComponent.Bf2Metrology;
      _name = item.Name;
      Id = item.Id;
      }

    public string Name
      {
      get { return _name; }
      set
        {
        _name = value;
        if ( IsInitialize )
          _publisher.Publish( new PropertyChangedEvent( Id, "Name", value ) );
        }
      }

    internal MetrologyItem Parent { get; set; }
    internal virtual bool IsInitialize
      {
      get => _isInitialize;
      // Only a change from false to true publishes; setting true again, or setting false,
      // publishes nothing.
      set
        {
        if ( !_isInitialize && value )
          _publisher.Publish( new MetrologyCreatedEvent( Convert( ) ));
        _isInitialize = value;
        }
      }
    protected Dictionary< BfKey, MetrologyItem > Bf2Metrology;

    public event EventHandler< PropertyChangedEventArgs > PropertyChanged;

    public event EventHandler< MetrologyItem > OnDeleted;

    internal virtual Item Convert()
      {
      var item = new Item();

      Map( item );
      return item;
      }

    internal virtual void Map(Item item)
    {
      item.Id = Id;
      item.Name = Name;
    }

    /// <summary>
    /// Applies a remote change without publishing it, then raises PropertyChanged; names other than
    /// Name are ignored here.
    /// </summary>
    internal virtual void OnPropertyChanged(string propertyName, object value)
    {
      if (propertyName.Equals("Name"))
      {
        _name = (string)value;
        FirePropertyChanged(propertyName, value);
      }
    }

    protected void FirePropertyChanged(string propertyName, object value)
      {
      PropertyChanged?.Invoke(this, new PropertyChangedEventArgs {PropertyName = propertyName, NewValue = value});
      }


    /// <summary>
    /// The parent drops the item from its list first, then the Id leaves the dictionary, then
    /// OnDeleted fires.
    /// </summary>
    internal virtual void Delete( Dictionary<BfKey, MetrologyItem> bf2Metrology)
      {
      Parent?.RemoveChild(this);
      if (!Id.IsNull())
        bf2Metrology.Remove(Id);

      OnDeleted?.Invoke(this, this);
      }
    internal virtual void RemoveChild( MetrologyItem item )
      {
      if ( item != null )
        item.Parent = null;
      }
    /// <summary>
    /// Sets the flag without the created event that the property setter would publish.
    /// </summary>
    internal virtual void SetInitializeInternal( )
      {
      _isInitialize = true;
      }
    /// <summary>
    /// Compares every public instance property of this item's runtime type with newItem and records
    /// the new value where exactly one side is null or Equals fails; for example, names A and B
    /// give {Name: B}. A null newItem returns true with an empty dictionary.
    /// </summary>
    public bool GetPropertiesChanged( MetrologyItem newItem, out Dictionary<string, object> propertyNames )
      {
      propertyNames = new Dictionary< string, object >( );
      if ( newItem.IsNull( ) )
        return true;

      PropertyInfo[] properties = GetType( ).GetProperties( BindingFlags.Instance | BindingFlags.Public | BindingFlags.GetProperty );
      foreach ( PropertyInfo property in properties )
        {
        object oldValue = property.GetValue( this );
        object newVal = property.GetValue( newItem );

        if ( oldValue == null && newVal != null || oldValue != null && newVal == null )
          {
          propertyNames.Add( property.Name, newVal );
          continue;
          }

        if ( oldValue != null && !oldValue.Equals( newVal ) )
          propertyNames.Add( property.Name, newVal );
        }

      return propertyNames.Count > 0;
      }
    /// <summary>
    /// Returns true when the argument is handled here, that is, when it is this object or another
    /// one with the same Id; in that case each changed property is copied onto this item and
    /// published regardless of IsInitialize. False means the argument is a different item.
    /// </summary>
    internal bool CheckDifferenceAndUpdate(MetrologyItem primitive)
      {
      if ( ReferenceEquals( this, primitive ) )
        return true;

      if ( !primitive.IsNull() && Id.Equals(primitive.Id) )
        {
        if ( GetPropertiesChanged( primitive, out Dictionary< string, object > properties ) )
          {
          foreach ( KeyValuePair< string, object > keyValuePair in properties )
            {
            ReflectionHelper.SetProperty( this, keyValuePair.Key, keyValuePair.Value );
            _publisher.Publish( new PropertyChangedEvent( Id, keyValuePair.Key, keyValuePair.Value ) );
            }
          }

        return true;
        }

      return false;
      }
    }
  }

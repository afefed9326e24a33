using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using Cannoli.v5_0.Base.Utilities;
using System.Linq.Expressions;
using Cannoli.v5_0.Helpers;

// Some linqto and other db engines want the classes that are fed into them to be serializable.
// DB connection properties are sometimes not serializable so this helps solve that.
namespace Cannoli.v5_0.Base.ViewModels.Dynamic {
    /// <summary>
    /// With ISerializable, formatters call GetObjectData and the (SerializationInfo,
    /// StreamingContext) constructor instead of copying fields themselves.
    /// </summary>
    [Serializable]
    [DataContract]
    public abstract class DynamicSerializableViewModelBase : DynamicViewModelBase, INotifyPropertyChanging, ISerializable {
        #region Constructor / Serialization
        /// <summary>
        /// NonSerialized keeps values that can't be serialized away from the formatter. Get and Set
        /// recreate both dictionaries when they are null.
        /// </summary>
        [NonSerialized]
        protected Dictionary<string, object> _unserializableValues = new Dictionary<string, object>();

        /// <summary>
        /// Callers without the SerializationFormatter permission get a SecurityException where code
        /// access security applies.
        /// </summary>
        [System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter = true)]
        public virtual void GetObjectData(SerializationInfo i_Info, System.Runtime.Serialization.StreamingContext i_Context) {
        }

        protected DynamicSerializableViewModelBase(SerializationInfo i_Info, System.Runtime.Serialization.StreamingContext i_Context) {
        }

        /// <summary>
        /// Runs after the whole object graph is deserialized. Commands are stored as non-serialized
        /// values, so they are rebuilt here.
        /// </summary>
        [OnDeserialized()]
        void OnDeserializied(System.Runtime.Serialization.StreamingContext i_Context) {
            this.CreateCommands();

            // The dependency map is rebuilt on every deserialization when MapDependencies is on.
            if (MapDependencies)
                _nestedDependencies = DependsUponAttribute.MapDependencies<DynamicSerializableViewModelBase>(this);
        }
        #endregion Constructor / Serialization

        #region PropertyChanged / Changing
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Raised from Set before each store, and a handler can veto the change.
        /// </summary>
        public event PropertyChangingEventHandler PropertyChanging;

        /// <summary>
        /// Get a _values setting based off a property name
        /// Same as Get
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Name">The name of the property to get the value for</param>
        /// <param name="i_DefaultValue"></param>
        /// <returns></returns>
        protected T Get<T>(string i_Name, T i_DefaultValue) {
            if (_values == null)
                _values = new Dictionary<string, object>();

            if (_unserializableValues == null)
                _unserializableValues = new Dictionary<string, object>();

            // _values is checked first. A name once set to a non-serializable value and later to a
            // serializable one lives in both dictionaries, and this order makes the later value
            // win.
            if (_values.ContainsKey(i_Name))
                return (T)this._values[i_Name];

            if (_unserializableValues.ContainsKey(i_Name))
                return (T)this._unserializableValues[i_Name];

            // The default is returned, not stored.
            return i_DefaultValue;
        }


        /// <summary>
        /// Return a value from the _values dictionary and set the value if it does not exist
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Name"></param>
        /// <param name="i_InitialValue"></param>
        /// <returns></returns>
        protected T Get<T>(string i_Name, Func<T> i_InitialValue) {
            if (_values == null)
                _values = new Dictionary<string, object>();

            if (_unserializableValues == null)
                _unserializableValues = new Dictionary<string, object>();

            if (_values.ContainsKey(i_Name))
                return (T)this._values[i_Name];

            if (_unserializableValues.ContainsKey(i_Name))
                return (T)this._unserializableValues[i_Name];

            // i_NonSerialized is false here, so the dictionary follows the value's type, and
            // PropertyChanged is raised. A cancelled PropertyChanging leaves nothing stored by
            // this call.
            Set(i_Name, i_InitialValue(), false, true);

            return Get<T>(i_Name);
        }

        /// <summary>
        /// Sets a property's value in the dynamic viewmodel's _values dictionary.
        /// </summary>
        /// <typeparam name="T">The type of the property that is being set.</typeparam>
        /// <param name="i_Value">The value.</param>
        /// <param name="i_PropName">The name of the property that is being set.</param>
        public bool Set<T>(T i_Value, [CallerMemberName] string i_PropName = null) {
            // CallerMemberName supplies the property name, and the dictionary follows the value's
            // type.
            return Set(i_PropName, i_Value, false, true);
        }


        /// <summary>
        /// Successfully required to set a _value to the dictionary
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Name"></param>
        /// <param name="i_Value"></param>
        /// <param name="i_NonSerialized"></param>
        /// <param name="i_RaisePropChanged"></param>
        /// <returns></returns>
        public virtual bool Set<T>(string i_Name, T i_Value, bool i_NonSerialized, bool i_RaisePropChanged = true) {
            // For a new name, PropertyChanging sees default(T) as the current value.
            T oldValue = default(T);

            if (_values == null)
                _values = new Dictionary<string, object>();

            if (_unserializableValues == null)
                _unserializableValues = new Dictionary<string, object>();

            // Unserializable values added
            Dictionary<string, object> collection = (i_NonSerialized || (i_Value != null && !i_Value.GetType().IsSerializable) || (i_Value == null && !typeof(T).IsSerializable)) ? _unserializableValues : _values;

            // The dictionary is _unserializableValues when that is asked for, when the value's
            // runtime type isn't serializable, or when the value is null and T isn't. For example,
            // Set<object>(name, null, false) lands in _values. The lock is on the chosen
            // dictionary.
            lock (collection) {
                // Update the serializable values with the keys from the now non-serializable value if it transitions to nonserializable
                if (collection == _unserializableValues && _values.ContainsKey(i_Name)) {
                    // A name moving to the non-serializable side is dropped from _values, which
                    // Get checks first, so the old value can't shadow the new one.
                    _values.Remove(i_Name);
                }

                if (collection.ContainsKey(i_Name)) {
                    // Two nulls, or a stored value that Equals the new one, count as no change:
                    // the method returns false and raises no events.
                    if (collection[i_Name] == null && i_Value == null)
                        return false;
                    if (collection[i_Name] != null && collection[i_Name].Equals(i_Value))
                        return false;

                    // The cast throws InvalidCastException if the stored value isn't a T, for
                    // example an int stored earlier and now set through Set<string>.
                    oldValue = (T)collection[i_Name];

                    // PropertyChanging handlers run while the lock is held and before the store. A
                    // veto leaves the old value in place and returns false.
                    if (this.RaisePropertyChanging(i_Name, oldValue, i_Value)) {
                        collection[i_Name] = i_Value;
                    }
                    else {
                        return false;
                    }
                }
                else if (RaisePropertyChanging(i_Name, oldValue, i_Value)) {
                    collection.Add(i_Name, i_Value);
                }
                else {
                    return false;
                }
            }

            // PropertyChanged is raised after the lock is released.
            if (i_RaisePropChanged)
                RaisePropertyChanged(i_Name);

            return true;
        }

        /// <summary>
        ///  Raise a property changed event for one instance of viewmodel or send to all
        /// </summary>
        /// <param name="i_Name"></param>
        public virtual void RaisePropertyChanged(string i_Name) {
            // The event isn't raised inline: a delegate is queued and _processorBlocker is
            // signalled. The lambda reads PropertyChanged when it runs, so the handlers attached
            // at that time are the ones called.
            if (PropertyChanged != null) {
                // Using a thread safe collection because this can be set in older code and getting access on a list.
                // Instead of locking objects by queueing
                _queue.Enqueue(() => { PropertyChanged.Raise(this, i_Name, false); });
                _processorBlocker.Set();
            }

            // If a dynamic model property has any definitions within the class then you can set this MapDependencies flag to handle many level notifying view models
            if (MapDependencies)
                DependsUponAttribute.RaisePropertyChanged(this, i_Name);
        }

        /// <summary>
        /// Use Set<T>
        ///  Handles the before value changes scenario
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Propertyname"></param>
        /// <param name="i_CurrentValue"></param>
        /// <param name="i_ProposedValue"></param>
        /// <returns>True if the change is cool</returns>
        protected virtual bool RaisePropertyChanging<T>(string i_Propertyname, T i_CurrentValue, T i_ProposedValue) {
            // With no subscribers, every change is allowed.
            if (this.PropertyChanging != null) {
                var e = new PropertyChangingCancelEventArgs<T>(i_Propertyname, i_CurrentValue, i_ProposedValue);

                this.PropertyChanging(this, e);

                // One handler setting Cancel is enough to veto the change, unless a later handler
                // clears it.
                return (!e.Cancel);
            }

            return true;
        }
        #endregion PropertyChanged / Changing


        #region Set with Expression
        /// <summary>
        /// Sets a property's value in the dynamic viewmodel's _values dictionary.
        /// </summary>
        /// <typeparam name="T">The type of the property that is being set.</typeparam>
        /// <param name="i_Expression">A Lambda expression representing the property that is being set.</param>
        /// <param name="i_Value">The value.</param>
        /// <param name="i_NonSerialized"></param>
        /// <param name="i_RaisePropertyChanged"></param>
        /// <returns></returns>
        protected bool Set<T>(Expression<Func<T>> i_Expression, T i_Value, bool i_NonSerialized = false, bool i_RaisePropertyChanged = true) {
            return Set<T>(PropertyName(i_Expression), i_Value, i_NonSerialized, i_RaisePropertyChanged);
        }
        #endregion Set with Expression

        /// <summary>
        /// Method used to alter the dynamic member's name as late as possible. 
        /// That is, until <see cref="Set{T}(string, T, bool, bool)"/> is called.
        /// </summary>
        /// <param name="i_Binder">The binder.</param>
        /// <param name="i_Value">The value.</param>
        /// <returns>
        /// true because we handle it all.
        /// </returns>
        public override bool TrySetMember(System.Dynamic.SetMemberBinder i_Binder, object i_Value) {
            // Members the base handles come first. Any other name is stored as a non-serialized
            // value, keeping dynamic members out of the serializable values. Returning true means
            // setting an unknown member never throws.
            if (base.TrySetMember(i_Binder, i_Value)) {
                return true;
            }

            this.Set<object>(i_Binder.Name, i_Value, true);
            return true;
        }

        void CreateCommands() {
            // No commands are built in the designer.
            if (!Designer.IsInDesignModeStatic) {
                CommandNames.Each(i_Name => {
                    // Each command routes execute and can-execute to ExecuteCommand and
                    // CanExecuteCommand by its name. It is stored non-serialized, which is why
                    // OnDeserialized rebuilds it.
                    this.Set(i_Name, new Commands.RelayCommand<object>(i_X => this.ExecuteCommand(i_Name, i_X),
                                                                 i_X => this.CanExecuteCommand(i_Name, i_X)), true);
                });
            }
        }
    }
}

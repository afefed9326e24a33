/*
 * Keeps property values in a dictionary keyed by property name, so a derived class can write each
 * property as a one-line Get/Set call. The name comes from CallerMemberName or from a property
 * lambda. Set stores a value and raises a property-changed notification only when the value
 * differs from the one already stored.
 */
namespace Adapter.Service.Favorites.Modules
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using System.Runtime.CompilerServices;
    using Cannoli.v5_0.Base.ViewModels.Raw;

    public class SuperSimpleModelBase : NotifyPropertyObject
    {
        private Dictionary<string, object> _container;

        /// <summary>
        /// The dictionary is created on first access, so an instance that never stores a value
        /// never allocates one.
        /// </summary>
        private Dictionary<string, object> Container => _container ?? (_container = new Dictionary<string, object>());

        protected T Get<T>([CallerMemberName] string i_ParamName = null)
        {
            // A missing key or a null name returns default(T); for example, Get<bool>() before any
            // Set gives false. If a value of another type was stored under that name, the cast
            // throws.
            return i_ParamName != null && Container.ContainsKey(i_ParamName) ? (T)Container[i_ParamName] : default(T);
        }

        protected T Get<T>(Expression<System.Func<T>> i_Expression)
        {
            return Get<T>(PropertyName(i_Expression));
        }

        protected bool Set<T>(T i_Value, bool i_RaisePropChanged = true, [CallerMemberName] string i_PropName = null)
        {
            return Set(i_PropName, i_Value, i_RaisePropChanged);
        }

        protected virtual bool Set<T>(string i_ParamName, T i_Value, bool i_RaisePropertyChanged)
        {
            if (Container.ContainsKey(i_ParamName))
            {
                var val = Container[i_ParamName];
                // Equality uses the stored object's Equals. An equal value returns false and
                // raises no notification.
                if (val == null && i_Value == null || val != null && val.Equals(i_Value))
                {
                    return false;
                }

                Container[i_ParamName] = i_Value;
            }
            else
            {
                // The first write of a name always counts as a change and notifies, even when the
                // value is default.
                Container.Add(i_ParamName, i_Value);
            }

            if (i_RaisePropertyChanged)
            {
                RaisePropertyChanged(i_ParamName);
            }

            return true;
        }

        protected bool Set<T>(Expression<System.Func<T>> i_Expression, T i_Value, bool i_RaisePropChanged = true)
        {
            return Set(PropertyName(i_Expression), i_Value, i_RaisePropChanged);
        }

        /// <summary>
        /// Only a member-access body such as () =&gt; Name is accepted; a null expression yields a
        /// null name.
        /// </summary>
        protected static string PropertyName<T>(Expression<System.Func<T>> i_Expression)
        {
            if (i_Expression == null)
            {
                return null;
            }

            if (!(i_Expression.Body is MemberExpression body))
            {
                throw new System.ArgumentException("expression must be a property expression");
            }

            return body.Member.Name;
        }

        public SuperSimpleModelBase()
        {
        }
    }
}

/*
 * Base model that keeps property values in a name-keyed dictionary instead of backing fields.
 * Property accessors call Get and Set with no name, and the caller's member name becomes the key.
 * Set stores a value and raises a change notice only when the value really differs. Load and
 * UnLoad are empty hooks for subclasses.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;
using Cannoli.v5_0.Base.ViewModels.Raw;

namespace CyteTix.Models
{
  public class SuperSimpleModelBase : NotifyPropertyObject
  {
    // A list for parameters that control how a view is represented etc.
    private Dictionary<String, Object> _container;
    private Dictionary<String, Object> Container
    {
      get
      {
        if (_container == null)
        {
          _container = new Dictionary<String, Object>();
        }
        return _container;
      }
    }

    /// <summary>
    /// A property that was never set returns default(T), for example false for a Boolean. The
    /// stored value must be castable to T, or the cast throws.
    /// </summary>
    protected T Get<T>([CallerMemberName] String i_ParamName = null)
    {
      if (i_ParamName != null && Container.ContainsKey(i_ParamName))
      {
        return (T)Container[i_ParamName];
      }
      else return default(T);
    }


    protected T Get<T>(Expression<Func<T>> i_Expression)
    {
      return Get<T>(PropertyName(i_Expression));
    }

    protected Boolean Set<T>(T i_Value, Boolean i_RaisePropChanged = true, [CallerMemberName] String i_PropName = null)
    {
      return Set(i_PropName, i_Value, i_RaisePropChanged);
    }

    /// <summary>
    /// Equal values are skipped: storing 5 over 5, or null over null, returns false and raises
    /// nothing. A first store or a changed value returns true. Passing false for
    /// i_RaisePropertyChanged stores silently.
    /// </summary>
    protected virtual Boolean Set<T>(String i_ParamName, T i_Value, Boolean i_RaisePropertyChanged)
    {
      if (Container.ContainsKey(i_ParamName))
      {
        // Check that the current value is not same as i_Value
        var currentValue = Container[i_ParamName];
        if ((currentValue == null && i_Value == null) || (currentValue != null && currentValue.Equals(i_Value)))
        {
          return false;
        }
        Container[i_ParamName] = i_Value;
      }
      else
      {
        Container.Add(i_ParamName, i_Value);
      }

      if (i_RaisePropertyChanged)
      {
        RaisePropertyChanged(i_ParamName);
      }
      return true;
    }



    protected Boolean Set<T>(Expression<Func<T>> i_Expression, T i_Value, Boolean i_RaisePropChanged = true)
    {
      return Set(PropertyName(i_Expression), i_Value, i_RaisePropChanged);
    }

    /// <summary>
    /// Takes the member name from a lambda such as () =&gt; Foo, giving "Foo". Any body that is not
    /// a member access throws ArgumentException.
    /// </summary>
    protected static String PropertyName<T>(Expression<Func<T>> i_Expression)
    {
      if (i_Expression == null) return null;
      var me = i_Expression.Body as MemberExpression;
      if (me == null)
        throw new ArgumentException("expression must be a property expression");
      return me.Member.Name;
    }

    public virtual void Load()
    {
    }

    public virtual void UnLoad()
    {
    }
  }
}

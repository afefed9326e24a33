/*
 * Base class for objects that raise PropertyChanged, with a path that takes the name directly and
 * a path that reads it from a lambda's expression tree. Each raiser copies the event delegate to a
 * local before testing and invoking it, so the call goes to the same delegate that passed the null
 * check.
 */
namespace Garrolor.Metrology.Controls.Core
{
  using System;
  using System.ComponentModel;
  using System.Linq.Expressions;

  public class NotifyPropertyObject : INotifyPropertyChanged
  {
    #region Public Events

    public virtual event PropertyChangedEventHandler PropertyChanged;

    #endregion

    #region Properties

    protected PropertyChangedEventHandler PropertyChangedHandler => PropertyChanged;
    #endregion

    #region Methods

    protected void OnPropertyChanged(string i_Name)
    {
      PropertyChangedEventHandler handler = PropertyChanged;

      if (handler != null)
      {
        handler(this, new PropertyChangedEventArgs(i_Name));
      }
    }

    protected virtual void RaisePropertyChanged(string i_PropertyName)
    {
      PropertyChangedEventHandler handlers = PropertyChanged;

      handlers?.Invoke(this, new PropertyChangedEventArgs(i_PropertyName));
    }

    protected virtual void RaisePropertyChanged<T>(Expression<Func<T>> i_PropertyExpression)
    {
      if (i_PropertyExpression == null)
      {
        return;
      }

      PropertyChangedEventHandler handlers = PropertyChanged;

      if (handlers != null)
      {
        // Only a lambda such as () => this.Value qualifies: its body is a member access on a
        // constant holding the instance, and that instance also becomes the sender. Static
        // members, captured locals and chained accesses raise nothing.
        if (i_PropertyExpression.Body is MemberExpression body)
        {
          if (body.Expression is ConstantExpression constant)
            handlers(constant.Value, new PropertyChangedEventArgs(body.Member.Name));
        }
      }
    }

    #endregion
  }
}

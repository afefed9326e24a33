/*
 * Base view model that raises INotifyPropertyChanged either by property name or by a lambda naming
 * the property. OnPropertyChanged and the string form of RaisePropertyChanged behave the same.
 */
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace Galvonia.Launcher
{
    public class MvvmViewModelBase : INotifyPropertyChanged
    {
        protected void OnPropertyChanged(string i_Name)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            handler?.Invoke(this, new PropertyChangedEventArgs(i_Name));
        }

        public virtual event PropertyChangedEventHandler PropertyChanged;

        protected PropertyChangedEventHandler PropertyChangedHandler => PropertyChanged;

        protected virtual void RaisePropertyChanged(string i_PropertyName)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            handler?.Invoke(this, new PropertyChangedEventArgs(i_PropertyName));
        }

        /// <summary>
        /// Takes the name from a member-access lambda such as () =&gt; Title. Any other shape,
        /// including a static property with no instance, raises nothing. The event's sender is the
        /// instance the member is read from.
        /// </summary>
        protected virtual void RaisePropertyChanged<T>(Expression<Func<T>> i_PropertyExpression)
        {
            if (i_PropertyExpression == null)
            {
                return;
            }

            PropertyChangedEventHandler handler = PropertyChanged;

            if (handler != null)
            {
                MemberExpression body = i_PropertyExpression.Body as MemberExpression;

                if (body != null)
                {
                    if (body.Expression is ConstantExpression expression)
                    {
                        handler(expression.Value, new PropertyChangedEventArgs(body.Member.Name));
                    }
                }
            }
        }
    }
}

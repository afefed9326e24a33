/*
 * Base class for objects that report property changes through INotifyPropertyChanged, raising
 * PropertyChanged either by a property name string or by a lambda that names the property.
 */
namespace SizeCommandViewControl.MvvmBase
{
    using System;
    using System.ComponentModel;
    using System.Linq.Expressions;

    public class NotifyPropertyObject : INotifyPropertyChanged
    {
        #region "PropertyCahnge events"
        /// <summary>
        /// Occurs when a property value changes.
        /// </summary>
        /// <seealso cref="T:System.ComponentModel.INotifyPropertyChanged"/>
        public virtual event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string i_Name)
        {
            // Copying the delegate to a local before the null check means a handler removed on
            // another thread between check and call cannot turn the invoke into a null call.
            var handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(i_Name));
            }
        }

        /// <summary>
        /// A derived class cannot read or invoke the event field itself, so this exposes the
        /// current subscriber list to subclasses.
        /// </summary>
        protected PropertyChangedEventHandler PropertyChangedHandler
        {
            get
            {
                return this.PropertyChanged;
            }
        }

        protected virtual void RaisePropertyChanged(string i_PropertyName)
        {
            var onPropertyChanged = this.PropertyChanged;
            if (onPropertyChanged != null)
            {
                onPropertyChanged(this, new PropertyChangedEventArgs(i_PropertyName));
            }
        }

        protected virtual void RaisePropertyChanged<T>(Expression<Func<T>> i_PropertyExpression)
        {
            if (i_PropertyExpression == null)
            {
                return;
            }

            var onPropertyChanged = this.PropertyChanged;
            if (onPropertyChanged != null)
            {
                // Fires only when the lambda body is a member access whose target is a constant
                // expression; the sender is that constant's value and the name is the member's
                // name, while other shapes, such as nested member chains or method calls, raise
                // nothing.
                MemberExpression body = i_PropertyExpression.Body as MemberExpression;
                if (body != null)
                {
                    ConstantExpression constantExpression = body.Expression as ConstantExpression;
                    if (constantExpression != null)
                    {
                        onPropertyChanged(constantExpression.Value, new PropertyChangedEventArgs(body.Member.Name));
                    }
                }
            }
        }
        #endregion
    }
}

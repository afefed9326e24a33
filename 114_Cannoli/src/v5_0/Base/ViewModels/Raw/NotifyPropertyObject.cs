/*
 * Provides a serializable change-notification base whose event is left out of serialization, and
 * raises it either from a property name or from a lambda that names the property.
 */
using System;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Runtime.Serialization;

namespace Cannoli.v5_0.Base.ViewModels.Raw {
    [Serializable]
    [DataContract]
    public class NotifyPropertyObject : INotifyPropertyChanged {
        /// <summary>
        /// Putting NonSerialized on the event's backing field keeps subscribers out of the
        /// serialized object graph.
        /// </summary>
        [field: NonSerialized]
        public virtual event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(String i_Name) {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null) handler(this, new PropertyChangedEventArgs(i_Name));
        }

        /// <summary>
        /// Derived classes cannot invoke an inherited event directly, so they read the delegate
        /// here.
        /// </summary>
        protected PropertyChangedEventHandler PropertyChangedHandler { get { return PropertyChanged; } }


        public virtual void RaisePropertyChanged(string i_PropertyName) {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs (i_PropertyName));
        }


        /// <summary>
        /// 40% faster than the other method but still slow
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_PropertyExpression"></param>
        protected virtual void RaisePropertyChanged<T>(Expression<Func<T>> i_PropertyExpression) {
            if (i_PropertyExpression == null) {
                return;
            }
            PropertyChangedEventHandler propertyChanged = PropertyChanged;
            if (propertyChanged != null) {
                var memberExpr = i_PropertyExpression.Body as MemberExpression;
                if (memberExpr != null) {
                    var constExpr = memberExpr.Expression as ConstantExpression;
                    // Raises only when the member is read off a constant, as in () => this.Name,
                    // and then passes that constant, not this, as sender; a static member has no
                    // target expression, so nothing is raised.
                    if (constExpr != null) {
                        propertyChanged(constExpr.Value, new PropertyChangedEventArgs(memberExpr.Member.Name));
                    }
                }
            }
        }
    }
}

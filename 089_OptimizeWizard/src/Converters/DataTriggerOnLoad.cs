/*
 * Makes a data trigger evaluate again once its element has loaded. Attaching subscribes to the
 * element's Loaded event and detaching unsubscribes. On load, the handler overwrites the Binding
 * value with a fresh object and then asks the binding expression to push the source value back, so
 * the value changes and the trigger can fire even when the source did not change.
 */
using System.Windows;
using System.Windows.Data;
using Microsoft.Expression.Interactivity.Core;

namespace Converters
{
    public class DataTriggerOnLoad : Microsoft.Expression.Interactivity.Core.DataTrigger
    {
        protected override void OnAttached()
        {
            base.OnAttached();

            // A host that isn't a FrameworkElement gets no Loaded hook, so the trigger then acts
            // like a plain data trigger.
            FrameworkElement item = AssociatedObject as FrameworkElement;
            if (item != null)
            {
                item.Loaded += ItemOnLoaded;
            }
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();

            FrameworkElement item = AssociatedObject as FrameworkElement;
            if (item != null)
            {
                item.Loaded -= ItemOnLoaded;
            }
        }

        private void ItemOnLoaded(object i_Sender, RoutedEventArgs i_RoutedEventArgs)
        {
            BindingExpression expression = BindingOperations.GetBindingExpression(this, PropertyChangedTrigger.BindingProperty);
            this.SetCurrentValue(PropertyChangedTrigger.BindingProperty, new object());
            if (expression != null)
            {
                expression.UpdateTarget();
            }
        }
    }
}

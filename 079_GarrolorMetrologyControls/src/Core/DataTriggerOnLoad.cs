/*
 * Makes a data trigger re-check its bound value each time its element raises Loaded, so the
 * condition applies at load even if the value never changed. The handler is only hooked when the
 * element is a FrameworkElement and is removed on detach.
 */
namespace Garrolor.Metrology.Controls.Core
{
  using System.Windows;
  using System.Windows.Data;
  using Microsoft.Expression.Interactivity.Core;

  public class DataTriggerOnLoad : Microsoft.Expression.Interactivity.Core.DataTrigger
  {
    #region Methods

    protected override void OnAttached()
    {
      base.OnAttached();

      if (AssociatedObject is FrameworkElement item)
      {
        item.Loaded += ItemOnLoaded;
      }
    }

    protected override void OnDetaching()
    {
      base.OnDetaching();

      if (AssociatedObject is FrameworkElement item)
      {
        item.Loaded -= ItemOnLoaded;
      }
    }

    private void ItemOnLoaded(object i_Sender, RoutedEventArgs i_RoutedEventArgs)
    {
      BindingExpression bindingExpression = BindingOperations.GetBindingExpression(this, PropertyChangedTrigger.BindingProperty);

      // The binding expression is fetched first. SetCurrentValue forces a different value while
      // leaving the binding in place, and UpdateTarget then restores the source value, so the
      // property really changes.
      SetCurrentValue(PropertyChangedTrigger.BindingProperty, new object());

      bindingExpression?.UpdateTarget();
    }

    #endregion
  }
}

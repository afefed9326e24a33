/*
 * Attached collection of ZoneSymbolViewItem that drives the Visibility of the element it is set
 * on. The element is shown when at least one item is matched, except that a single matched item of
 * type ZoneLessThan hides it. Setting the value adds handlers so that an item's IsMatched change
 * recomputes visibility. The result is also computed at once and again each time the element
 * loads.
 */
using DimensionSharedViews.Models;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;
using System.Windows;

namespace DimensionSharedViews.Behaviors
{
    public class ZoneSymbosToVisibilityProperty : DependencyObject
    {
        public static readonly DependencyProperty ZoneSymbolsProperty
            = DependencyProperty.RegisterAttached("ZoneSymbols", typeof(ObservableCollection<ZoneSymbolViewItem>)
                , typeof(ZoneSymbosToVisibilityProperty), new PropertyMetadata(null, PropertyChangedCallback));

        public static void SetZoneSymbols(DependencyObject element, ObservableCollection<ZoneSymbolViewItem> value)
        {
            element.SetValue(ZoneSymbolsProperty, value);
        }

        public static ObservableCollection<ZoneSymbolViewItem> GetZoneSymbols(DependencyObject element)
        {
            return (ObservableCollection<ZoneSymbolViewItem>)element.GetValue(ZoneSymbolsProperty);
        }

        private static void PropertyChangedCallback(DependencyObject i_DependencyObject, DependencyPropertyChangedEventArgs i_DependencyPropertyChangedEventArgs)
        {
            var control = i_DependencyObject as FrameworkElement;
            if (control == null)
            {
                return;
            }

            if (i_DependencyPropertyChangedEventArgs.NewValue is ObservableCollection<ZoneSymbolViewItem> zoneSymBols)
            {
                // Make sure control listen to the all toleranceZone item's IsMatched change event.
                if (zoneSymBols.Count == 0)
                {
                    // An empty collection has no items to hook yet, so items are hooked as they
                    // are added. ObservableCollection raises one Add notification per added item,
                    // which is why NewItems[0] is the new item.
                    zoneSymBols.CollectionChanged += (i_Sender, i_Args) =>
                     {
                         if (i_Args.Action == NotifyCollectionChangedAction.Add)
                         {
                             if (i_Args.NewItems[0] is ZoneSymbolViewItem zoneSymbol)
                             {
                                 zoneSymbol.PropertyChanged += (i_O, i_EventArgs) =>
                                 {
                                     if (i_EventArgs.PropertyName == "IsMatched")
                                     {
                                         UpdateToleranceZoneShapeVisibility(control, zoneSymBols);
                                     }
                                 };
                             }
                         }
                     };
                }
                else
                {
                    // A collection that already has items gets its current items hooked directly
                    // instead of being watched for additions.
                    foreach (ZoneSymbolViewItem zoneSymbol in zoneSymBols)
                    {
                        zoneSymbol.PropertyChanged += (i_O, i_EventArgs) =>
                         {
                             if (i_EventArgs.PropertyName == "IsMatched")
                             {
                                 UpdateToleranceZoneShapeVisibility(control, zoneSymBols);
                             }
                         };
                    }
                }

                // Update the visibility after loaded.
                control.Loaded += (i_Sender, i_Args) => UpdateToleranceZoneShapeVisibility(control, zoneSymBols);
                // Also computed immediately, so the element has the right visibility before its
                // Loaded event fires.
                UpdateToleranceZoneShapeVisibility(control, zoneSymBols);
            }
        }

        private static void UpdateToleranceZoneShapeVisibility(FrameworkElement control, ObservableCollection<ZoneSymbolViewItem> zoneSymBols)
        {
            // Worked cases: no matched item gives Collapsed, and exactly one matched ZoneLessThan
            // gives Collapsed. One matched item of another type gives Visible, and so do two
            // matched items even when one of them is ZoneLessThan.
            control.Visibility = zoneSymBols.Count(i_Item => i_Item.IsMatched) == 1 && zoneSymBols.First(i_Item => i_Item.IsMatched).ZoneSymbolType == ZoneSymbolType.ZoneLessThan
                ? Visibility.Collapsed : (zoneSymBols.Count(i_Item => i_Item.IsMatched) != 0 ? Visibility.Visible : Visibility.Collapsed);
        }
    }
}

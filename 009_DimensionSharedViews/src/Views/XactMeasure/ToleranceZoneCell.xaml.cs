/*
 * Code-behind for a cell that edits a FeatCtrlFrameToleranceZone and exposes lists of projection,
 * unequal-zone and tangent symbol values, each ending with None, for binding. While loaded, it
 * registers with DynamicViewModelBase.Mediator for UpdateLayoutMessages.ToleranceZoneCell and
 * unregisters on unload. Any sender of that message, including this cell on load and when a child
 * label becomes visible, makes it invalidate and synchronously re-lay out each direct visual child
 * of RootGrid, then RootGrid itself.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using Panel = System.Windows.Controls.Panel;

namespace DimensionSharedViews.Views.XactMeasure
{
    /// <summary>
    /// Interaction logic for ToleranceZoneCell.xaml
    /// </summary>
    public partial class ToleranceZoneCell : UserControl
    {

        public List<ProjectionSymbolType> ProjectionSymbolTypes { get; set; } = new List<ProjectionSymbolType>
        {
            ProjectionSymbolType.Projected,
            ProjectionSymbolType.None
        };

        public List<UnequalZoneSymbolType> UnequalZoneSymbolTypes { get; set; } = new List<UnequalZoneSymbolType>
        {
            UnequalZoneSymbolType.UnequalZone,
            UnequalZoneSymbolType.Dynamic,
            UnequalZoneSymbolType.None
        };

        public List<TangentSymbolType> TangentSymbolTypes { get; set; } = new List<TangentSymbolType>
        {
            TangentSymbolType.T,
            TangentSymbolType.None
        };

        public ToleranceZoneCell()
        {
            InitializeComponent();
            Loaded += ToleranceZoneCell_Loaded;
            Unloaded += ToleranceZoneCell_Unloaded;
        }

        private void ToleranceZoneCell_Unloaded(object sender, RoutedEventArgs e)
        {
            // Paired with the registration in Loaded, so a cell that is unloaded and loaded again
            // registers afresh each time.
            DynamicViewModelBase.Mediator.UnRegisterInstance(this);
        }

        private void ToleranceZoneCell_Loaded(object sender, RoutedEventArgs e)
        {
            DynamicViewModelBase.Mediator.Register(UpdateLayoutMessages.ToleranceZoneCell,
                (inO) =>
                {
                    // Each direct child of RootGrid is relaid out first, then RootGrid; a child
                    // that is not a UIElement casts to null and is skipped.
                    for (int i = 0; i < VisualTreeHelper.GetChildrenCount(RootGrid); i++)
                    {
                        var visualChild = VisualTreeHelper.GetChild(RootGrid, i) as UIElement;
                        UpdateLayout(visualChild);
                    }

                    UpdateLayout(RootGrid);
                }, Options.Default);
            // Sends the message just registered for, so the relayout runs as soon as the cell has
            // loaded.
            DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.ToleranceZoneCell, null);

        }

        /// <summary>
        /// Called when the element is impacted by a new layout calculation.
        /// </summary>
        /// <param name="inElement">The element for which to update the general layout state.</param>
        private void UpdateLayout(UIElement inElement)
        {
            if (inElement != null)
            {
                // Invalidating measure and arrange before UpdateLayout forces both passes to run
                // now, even if the element's layout was considered valid.
                inElement.InvalidateMeasure();
                inElement.InvalidateArrange();
                inElement.UpdateLayout();
            }
        }

        public static readonly DependencyProperty FeatCtrlFrameToleranceZoneProperty =
            DependencyProperty.Register(nameof(FeatCtrlFrameToleranceZone), typeof(FeatCtrlFrameToleranceZone), typeof(ToleranceZoneCell), new PropertyMetadata(null));

        public FeatCtrlFrameToleranceZone FeatCtrlFrameToleranceZone
        {
            get { return (FeatCtrlFrameToleranceZone)GetValue(FeatCtrlFrameToleranceZoneProperty); }
            set { SetValue(FeatCtrlFrameToleranceZoneProperty, value); }
        }

        private void OnLabelVisibleChanged(object inSender, RoutedPropertyChangedEventArgs<object> inE)
        {
            // Equals(true) compares the boxed visibility flag; hiding the label, or a change
            // before loading, sends nothing.
            if (inE.NewValue.Equals(true) && IsLoaded)
            {
                DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.ToleranceZoneCell, null);
            }
        }
    }
}

/*
 * Shows the tolerance zone cell of a feature control frame and keeps its layout current through a
 * shared mediator message. On Loaded it registers a handler that lays out the root grid's children
 * and the grid again, then sends the message at once. A label becoming visible sends the message
 * again, and Unloaded unregisters this view. Combo box tooltips depend on the selected index and
 * the frame's standard.
 */
using DimensionControls;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using PcDmisShared.Properties;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using Application = System.Windows.Application;
using Image = System.Windows.Controls.Image;
using TextBox = System.Windows.Controls.TextBox;
using VisualTreeHelper = System.Windows.Media.VisualTreeHelper;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for ToleranceZoneCellView.xaml
    /// </summary>
    public partial class ToleranceZoneCellView : UserControl
    {
        public static readonly DependencyProperty FeatCtrlFrameToleranceZoneProperty =
            DependencyProperty.Register("FeatCtrlFrameToleranceZone", typeof(FeatCtrlFrameToleranceZone), typeof(ToleranceZoneCellView), new PropertyMetadata(null));

        public FeatCtrlFrameToleranceZone FeatCtrlFrameToleranceZone
        {
            get => (FeatCtrlFrameToleranceZone)GetValue(FeatCtrlFrameToleranceZoneProperty);
            set => SetValue(FeatCtrlFrameToleranceZoneProperty, value);
        }

        /// <summary>
        /// Each option list ends with None, and the order of UnequalZoneSymbolTypes lines up with
        /// indexes 0, 1 and 2 in getTooltip.
        /// </summary>
        public List<ProjectionSymbolType> ProjectionSymbolTypes { get; set; } = new List<ProjectionSymbolType> { ProjectionSymbolType.Projected, ProjectionSymbolType.None };
        public List<UnequalZoneSymbolType> UnequalZoneSymbolTypes { get; set; } = new List<UnequalZoneSymbolType> { UnequalZoneSymbolType.UnequalZone, UnequalZoneSymbolType.Dynamic, UnequalZoneSymbolType.None };
        public List<TangentSymbolType> TangentSymbolTypes { get; set; } = new List<TangentSymbolType> { TangentSymbolType.T, TangentSymbolType.None };

        public ToleranceZoneCellView()
        {
            InitializeComponent();
            this.Loaded += ToleranceZoneCellView_Loaded;
            this.Unloaded += ToleranceZoneCellView_Unloaded;
        }

        private void ToleranceZoneCellView_Unloaded(object sender, RoutedEventArgs e)
        {
            DynamicViewModelBase.Mediator.UnRegisterInstance(this);
        }

        private void ToleranceZoneCellView_Loaded(object sender, RoutedEventArgs e)
        {
            // This runs on every Loaded and is paired with the UnRegisterInstance call in
            // Unloaded.
            DynamicViewModelBase.Mediator.Register(UpdateLayoutMessages.ToleranceZoneCellView, (inO) =>
            {
                // The direct children of RootGrid are laid out first and the grid last; GetChild
                // results that are not UIElements become null and are skipped by the helper.
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(this.RootGrid); ++i)
                {
                    var tempObj = VisualTreeHelper.GetChild(this.RootGrid, i) as UIElement;
                    UpdateLayout(tempObj);
                }

                UpdateLayout(RootGrid);
            });

            // Sending the message right after registering lets the new handler lay out this cell
            // as soon as it is loaded.
            DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.ToleranceZoneCellView, null);
        }

        private void UpdateLayout(UIElement inElement)
        {
            if (inElement != null)
            {
                inElement.InvalidateMeasure();
                inElement.InvalidateArrange();
                inElement.UpdateLayout();
            }
        }

        private void OnLabelVisibleChanged(object inSender, RoutedPropertyChangedEventArgs<object> inE)
        {
            // Only a label turning visible, not hidden, triggers a new layout, and only after
            // loading, since the Loaded handler sends the message itself.
            if (inE.NewValue.Equals(true) && this.IsLoaded)
            {
                DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.ToleranceZoneCellView, null);
            }
        }

        string getTooltip(int index)
        {
            // The standard is read on each call, so the tip follows the frame's current standard.
            // For example, index 1 under a non-ISO standard gives DynamicProfileModifierTip, while
            // index 2, -1 for no selection, or any other index gives None.
            bool isIsoStandard = FeatCtrlFrameToleranceZone.GetStandardType() == GeoTolStandardType.ISO;
            switch (index)
            {
                case 0:
                    return isIsoStandard ? PcDmisShared.Properties.Resources.SpecifiedToleranceZoneOffsetTip : PcDmisShared.Properties.Resources.FcfEditorTipUnequalToleranceZone;
                case 1:
                    return isIsoStandard ? PcDmisShared.Properties.Resources.UnspecifiedToleranceZoneOffsetTip : PcDmisShared.Properties.Resources.DynamicProfileModifierTip;
                case 2:
                    break;
            }

            return PcDmisShared.Properties.Resources.None;
        }

        private void FeatCtrlFrameComboBox_MouseEnter(object sender, MouseEventArgs e)
        {
            //确保已经加载完毕 
            if (!this.IsLoaded)
                return;

            // The sender must be a FeatCtrlFrameComboBox, because its inner Combobox is read
            // without a type check; the tip is rebuilt on each mouse entry so it matches the
            // current selection.
            var featCtrlFrameComboBox = sender as FeatCtrlFrameComboBox;
            int selectedIndex = featCtrlFrameComboBox.Combobox.SelectedIndex;
            featCtrlFrameComboBox.ToolTip = getTooltip(selectedIndex);
        }
    }
}

/*
 * A WPF user control for one datum entry of a feature control frame. It exposes the datum model,
 * its order, an edit flag and a DRF-changed command as dependency properties for XAML binding.
 * While loaded, it registers with the shared DynamicViewModelBase.Mediator for the DatumCell
 * layout message, and it passes itself to UnRegisterInstance on unload. Its visibility handlers
 * send that same message, which the registered handler answers by re-running layout on DatumGrid
 * and its direct children. The tooltip strings are picked from resources by DatumOrder each time
 * they are read.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

using System.Windows.Media;
using System;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using Cannoli.v4_0.Commands;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;

namespace DimensionSharedViews.Views.XactMeasure
{
    /// <summary>
    /// Interaction logic for DatumCell.xaml
    /// </summary>
    public partial class DatumCell : UserControl
    {
        /// <summary>
        /// Backing list for DatumBoundarySymbols, starting with the four choices LMB, MMB, RFS and
        /// NONE in that order; the setter replaces the list reference itself.
        /// </summary>
        private List<BoundarySymbolType> m_BoundarySymbols = new List<BoundarySymbolType>()
        {
            BoundarySymbolType.LMB,
            BoundarySymbolType.MMB,
            BoundarySymbolType.RFS,
            BoundarySymbolType.NONE
        };

        public Func<string, bool> CunstomizedBoundarySizeEmptyValidate { get; set; }
        public DatumCell()
        {
            InitializeComponent();

            CunstomizedBoundarySizeEmptyValidate = i_S =>
                i_S.IsDouble() && Math.Abs(i_S.ToDouble()) > 0.0000001;
            
            // Mediator registration is tied to Loaded and Unloaded rather than to the constructor,
            // so the instance is handed to UnRegisterInstance whenever it leaves the visual tree.
            Loaded += DatumCell_Loaded;
            Unloaded += (inSender, inArgs) => { DynamicViewModelBase.Mediator.UnRegisterInstance(this); };
        }

        /// <summary>
        /// On each load, registers a handler for UpdateLayoutMessages.DatumCell that ignores its
        /// payload. The handler forces a layout pass on every direct visual child of DatumGrid
        /// first and then on DatumGrid itself.
        /// </summary>
        private void DatumCell_Loaded(object sender, RoutedEventArgs e)
        {
            DynamicViewModelBase.Mediator.Register(UpdateLayoutMessages.DatumCell,
                inO =>
                {
                    for (int i = 0; i < VisualTreeHelper.GetChildrenCount(DatumGrid); i++)
                    {
                        // The as-cast yields null for a child that is not a UIElement, and
                        // UpdateLayout then skips that child.
                        var child = VisualTreeHelper.GetChild(DatumGrid, i) as UIElement;
                        UpdateLayout(child);
                    }
                    UpdateLayout(DatumGrid);
                }
            );
        }

        /// <summary>
        /// Marks the element's measure and arrange as invalid and then calls its UpdateLayout, so
        /// the new pass runs at once instead of waiting for the next layout cycle; a null element
        /// is ignored.
        /// </summary>
        private void UpdateLayout(UIElement inElement)
        {
            if (inElement == null)
            {
                return;
            }
            inElement.InvalidateMeasure();
            inElement.InvalidateArrange();
            inElement.UpdateLayout();
        }

        public List<BoundarySymbolType> DatumBoundarySymbols
        {
            get { return m_BoundarySymbols; }
            set { m_BoundarySymbols = value; }
        }

        public RelayCommand<ObservableCollection<DOF>> CustomozedDrfChangedCommand
        {
            get => (RelayCommand<ObservableCollection<DOF>>) GetValue(CustomozedDrfChangedCommandProperty);
            set => SetValue(CustomozedDrfChangedCommandProperty, value);
        }

        public FeatCtrlFrameDatum FeatCtrlFrameDatum
        {
            get => (FeatCtrlFrameDatum)GetValue(FeatCtrlFrameDatumProperty);
            set => SetValue(FeatCtrlFrameDatumProperty, value);
        }

        public DatumOrder DatumOrder
        {
            get => (DatumOrder)GetValue(DatumOrderProperty);
            set => SetValue(DatumOrderProperty, value);
        }

        public bool IsEditable
        {
            get => (bool)GetValue(IsEditableProperty);
            set => SetValue(IsEditableProperty, value);
        }

        /// <summary>
        /// Tooltip for the datum name: Primary and Secondary map to their own resources, and any
        /// other DatumOrder falls to the tertiary text. It is computed on each read and raises no
        /// change notification of its own.
        /// </summary>
        public string NameTip
        {
            get
            {
                return DatumOrder == DatumOrder.Primary ? PcDmisShared.Properties.Resources.FcfEditorTipPrimaryDatum
                    : (DatumOrder == DatumOrder.Secondary ? PcDmisShared.Properties.Resources.FcfEditorTipSecondaryDatum
                    : PcDmisShared.Properties.Resources.FcfEditorTipFeatureTeritaryDatum);
            }
        }

        /// <summary>
        /// Same order-to-resource choice as NameTip, but it picks the MC tooltip resources.
        /// </summary>
        public string BoundaryTip
        {
            get
            {
                return DatumOrder == DatumOrder.Primary ? PcDmisShared.Properties.Resources.FcfEditorTipPrimaryMC
                    : (DatumOrder == DatumOrder.Secondary ? PcDmisShared.Properties.Resources.FcfEditorTipSecondaryMC
                    : PcDmisShared.Properties.Resources.FcfEditorTipFeatureTeritaryMC);
            }
        }
        #region Dependency Properties
        public static readonly DependencyProperty CustomozedDrfChangedCommandProperty = DependencyProperty.Register("CustomozedDrfChangedCommand", typeof(RelayCommand<ObservableCollection<DOF>>), typeof(DatumCell), new PropertyMetadata(default));
        public static readonly DependencyProperty FeatCtrlFrameDatumProperty =
            DependencyProperty.Register("FeatCtrlFrameDatum", typeof(FeatCtrlFrameDatum), typeof(DatumCell),
                new PropertyMetadata(default));

        /// <summary>
        /// Defaults to Primary, so a cell with no DatumOrder set shows the primary tooltips.
        /// </summary>
        public static readonly DependencyProperty DatumOrderProperty = DependencyProperty.Register("DatumOrder",
            typeof(DatumOrder), typeof(DatumCell), new PropertyMetadata(DatumOrder.Primary));

        public static readonly DependencyProperty IsEditableProperty = DependencyProperty.Register("IsEditable",
            typeof(bool), typeof(DatumCell), new PropertyMetadata(false));

        /// <summary>
        /// When the datum text becomes visible after the control has loaded, focus moves to
        /// DatumNameGrid and the DatumCell layout message is sent. Visibility changes that occur
        /// before IsLoaded is true are ignored.
        /// </summary>
        private void DatumText_OnIsVisibleChanged(object i_Sender, DependencyPropertyChangedEventArgs i_E)
        {
            if ((bool)i_E.NewValue && IsLoaded)
            {
                DatumNameGrid.Focus();
                DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.DatumCell, null);
            }
        }
        
        /// <summary>
        /// Same focus move as DatumText_OnIsVisibleChanged, but it sends no layout message.
        /// </summary>
        private void DatumCombo_OnIsVisibleChanged(object i_Sender, DependencyPropertyChangedEventArgs i_E)
        {
            if ((bool)i_E.NewValue && IsLoaded)
            {
                DatumNameGrid.Focus();
            }
        }
        /// <summary>
        /// NewValue is cast to bool, so this event must carry a boolean; only a change to true
        /// sends the layout message.
        /// </summary>
        private void OnLableVisibleChanged(object inSender, RoutedPropertyChangedEventArgs<object> inE)
        {
            if ((bool)inE.NewValue)
            {
                DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.DatumCell, null);
            }
        }

        
        #endregion
    }
}

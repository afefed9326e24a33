/*
 * Hosts one datum cell of a feature control frame editor. It exposes the datum, its order and a
 * command taking a DOF collection as bindable properties, plus fixed option lists for boundary and
 * translation symbols. While loaded, it registers a handler under the DatumCellView layout message
 * that re-measures and re-arranges the grid's children and then the grid itself. Unloading removes
 * that registration. Showing the datum text, or a nested label becoming visible, broadcasts the
 * message so each registered cell lays itself out again.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using DimensionControls;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using DimensionSharedViews.Views.XactMeasure;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using Cannoli.v4_0.Commands;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for DatumCellView.xaml
    /// </summary>
    public partial class DatumCellView : UserControl
    {
        #region Properties

        /// <summary>
        /// Boundary choices offered for a datum: LMB, MMB and NONE. Each control builds its own
        /// list.
        /// </summary>
        public System.Collections.Generic.List<BoundarySymbolType> DatumBoundarySymbols { get; set; }
            = new System.Collections.Generic.List<BoundarySymbolType> {
                BoundarySymbolType.LMB,
                BoundarySymbolType.MMB,
                BoundarySymbolType.NONE
            };
        /// <summary>
        /// Translation modifier choices: Translation or None.
        /// </summary>
        public System.Collections.Generic.List<TranslationSymbolType> TranslationSymbolTypes { get; set; }
           = new System.Collections.Generic.List<TranslationSymbolType> {
                TranslationSymbolType.Translation,
                TranslationSymbolType.None
           };

        #endregion
        #region DependencyProperties

        /// <summary>
        /// Null by default; its parameter type is a collection of DOF values.
        /// </summary>
        public static readonly DependencyProperty CustomozedDrfChangedCommandProperty =
             DependencyProperty.Register("CustomozedDrfChangedCommand",
             typeof(RelayCommand<ObservableCollection<DOF>>), typeof(DatumCellView), new PropertyMetadata(null));

        public static readonly DependencyProperty FeatCtrlFrameDatumProperty =
            DependencyProperty.Register("FeatCtrlFrameDatum", typeof(FeatCtrlFrameDatum),
            typeof(DatumCellView), new PropertyMetadata(null));

        /// <summary>
        /// Defaults to Primary, so until a value is set both tooltips are the primary-datum ones.
        /// </summary>
        public static readonly DependencyProperty DatumOrderProperty =
            DependencyProperty.Register("DatumOrder", typeof(DatumOrder),
            typeof(DatumCellView), new PropertyMetadata(DatumOrder.Primary));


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
            get => (DatumOrder) GetValue(DatumOrderProperty);
            set => SetValue(DatumOrderProperty, value);
        }

        /// <summary>
        /// Predicate for a boundary size string. The constructor sets it to accept only numbers
        /// whose magnitude exceeds 0.0000001.
        /// </summary>
        public Func<string, bool> CunstomizedBoundarySizeEmptyValidate { get; set; }

        #endregion

        #region Public Methods

        /// <summary>
        /// Picked on each read from DatumOrder. Primary and Secondary each get their own tip, and
        /// any other order falls through to the tertiary tip.
        /// </summary>
        public string NameTip => DatumOrder == DatumOrder.Primary
            ? PcDmisShared.Properties.Resources.FcfEditorTipPrimaryDatum
            : (DatumOrder == DatumOrder.Secondary
                ? PcDmisShared.Properties.Resources.FcfEditorTipSecondaryDatum
                : PcDmisShared.Properties.Resources.FcfEditorTipFeatureTeritaryDatum);

        /// <summary>
        /// Same three-way choice as NameTip, applied to the material condition tips.
        /// </summary>
        public string BoundaryTip => DatumOrder == DatumOrder.Primary
            ? PcDmisShared.Properties.Resources.FcfEditorTipPrimaryMC
            : (DatumOrder == DatumOrder.Secondary ? PcDmisShared.Properties.Resources.FcfEditorTipSecondaryMC : PcDmisShared.Properties.Resources.FcfEditorTipFeatureTeritaryMC);

        #endregion

        #region Construcotr
        public DatumCellView()
        {
            InitializeComponent();
            CunstomizedBoundarySizeEmptyValidate = i_S => i_S.IsDouble() && Math.Abs(i_S.ToDouble()) > 0.0000001; 
            Loaded += DatumCellView_Loaded;
            // Pairs with the Register in DatumCellView_Loaded so that an unloaded cell stops
            // receiving relayout messages.
            Unloaded += (inSender,inArgs) => DynamicViewModelBase.Mediator.UnRegisterInstance(this);
        }

        private void DatumCellView_Loaded(object sender, RoutedEventArgs e)
        {
            // Runs on every Loaded, so a cell that is unloaded and then loaded again registers
            // afresh after the Unloaded handler removed it.
            DynamicViewModelBase.Mediator.Register(UpdateLayoutMessages.DatumCellView, inO =>
            {
                // Only the direct visual children of DatumGrid are refreshed, and the grid itself
                // is refreshed after them.
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(DatumGrid); i++)
                {
                    var element = VisualTreeHelper.GetChild(DatumGrid, i) as UIElement;

                    UpdateLayout(element);
                }
                UpdateLayout(DatumGrid);
            });
        }

        private void UpdateLayout(UIElement inElement)
        {
            // GetChild's result is cast with as, so a child that is not a UIElement arrives here
            // as null and is skipped.
            if (inElement == null) return;
            
            inElement.InvalidateMeasure();
            inElement.InvalidateArrange();
            // Forces the invalidated measure and arrange to run now instead of waiting for the
            // next layout pass.
            inElement.UpdateLayout();
        }
        #endregion

        #region Private Methods

        private void DatumText_OnIsVisibleChanged(object i_Sender, DependencyPropertyChangedEventArgs i_E)
        {
            // Acts only when the text becomes visible in a view that is already loaded; changes
            // before Loaded are ignored.
            if ((bool)i_E.NewValue && IsLoaded)
            {
                DatumNameGrid.Focus();
                // Broadcasts to handlers registered under the DatumCellView message, including
                // this cell's own handler from DatumCellView_Loaded.
                DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.DatumCellView, null);
            }
        }
        private void DatumCombo_OnIsVisibleChanged(object i_Sender, DependencyPropertyChangedEventArgs i_E)
        {
            if ((bool)i_E.NewValue && IsLoaded)
            {
                DatumNameGrid.Focus();
            }
        }

        private void OnLableVisibleChanged(object inSender, RoutedPropertyChangedEventArgs<object> inE)
        {
            // A label that is hidden needs no relayout, so only a label becoming visible triggers
            // the broadcast. Unlike the handlers above, this one does not check IsLoaded.
            if ((bool)inE.NewValue)
            {
                DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.DatumCellView, null);
            }
        }
        #endregion
    }
}

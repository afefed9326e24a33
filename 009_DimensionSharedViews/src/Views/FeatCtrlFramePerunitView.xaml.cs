/*
 * Displays a per-unit entity supplied through a single dependency property. The code-behind only
 * loads its markup and holds that value.
 */
using System.Windows;
using System.Windows.Controls;
using DimensionSharedViews.Models;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for FeatCtrlFramePerunitView.xaml
    /// </summary>
    public partial class FeatCtrlFramePerunitView : UserControl
    {
        #region DependencyProperties

        /// <summary>
        /// Null by default, so the view shows no per-unit data until a PerUnitEntity is bound or
        /// assigned.
        /// </summary>
        public static readonly DependencyProperty PerUnitEntityProperty =
            DependencyProperty.Register("PerUnitEntity",
                typeof(PerUnitEntity), typeof(FeatCtrlFramePerunitView), new PropertyMetadata(null));

        #endregion

        #region Properties

        public PerUnitEntity PerUnitEntity
        {
            get => (PerUnitEntity) GetValue(PerUnitEntityProperty);
            set => SetValue(PerUnitEntityProperty, value);
        }

        #endregion
        #region Constructor

        public FeatCtrlFramePerunitView()
        {
            InitializeComponent();
        }

        #endregion

    }
}

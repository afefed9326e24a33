/*
 * Hosts the editor for a feature control frame, exposing its editor model through a dependency
 * property for the XAML bindings, with a button handler that makes the root grid lay itself out
 * again at once.
 */
using DimensionControls;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using PcDmisShared.Properties;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.TextFormatting;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for FeatCtrlFrameEditorView.xaml
    /// </summary>
    public partial class FeatCtrlFrameEditorView : UserControl
    {
        /// <summary>
        /// The default is a single model instance built when the property is registered, so every
        /// view that never sets the property shares that one instance.
        /// </summary>
        public static readonly DependencyProperty FeatCtrlFrameEditorModelProperty =
            DependencyProperty.Register("FeatCtrlFrameEditorModel", typeof(FeatCtrlFrameEditorModel), typeof(FeatCtrlFrameEditorView), new PropertyMetadata(new FeatCtrlFrameEditorModel()));

        public FeatCtrlFrameEditorView()
        {
            InitializeComponent();
        }

        public FeatCtrlFrameEditorModel FeatCtrlFrameEditorModel
        {
            get => (FeatCtrlFrameEditorModel)GetValue(FeatCtrlFrameEditorModelProperty); 
            set => SetValue(FeatCtrlFrameEditorModelProperty, value); 
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            RootGrid.InvalidateMeasure();
            RootGrid.InvalidateArrange();
            RootGrid.UpdateLayout();
        }
    }
}

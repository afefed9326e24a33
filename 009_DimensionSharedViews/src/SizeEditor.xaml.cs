/*
 * Hosts an editor control whose single bindable input is a SizeEditorModel held in a dependency
 * property.
 */
using System.Windows;
using System.Windows.Controls;
using DimensionSharedViews.Models;

namespace DimensionSharedViews
{
    /// <summary>
    /// SizeEditor.xaml 的互動邏輯
    /// </summary>
    public partial class SizeEditor : UserControl
    {
        /// <summary>
        /// Defaults to null, so the control has no model to show until one is bound or set.
        /// </summary>
        public static readonly DependencyProperty SizeEditorModelProperty =

          DependencyProperty.Register("SizeEditorModel", typeof(SizeEditorModel), typeof(SizeEditor),

                                      new PropertyMetadata(null));

        public SizeEditor()
        {
            InitializeComponent();
        }

        public SizeEditorModel SizeEditorModel
        {
            get { return (SizeEditorModel)GetValue(SizeEditorModelProperty); }
            set { SetValue(SizeEditorModelProperty, value); }
        }
    }
}

/*
 * Reloads the OCR page of a window whenever the bound PageIndex changes. Attaching stores the host
 * window in the static Owner, so all instances share the most recently attached window. The change
 * callback is static and acts only when that window is an OCRAdvancedAnalyzerPreview.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using PcDmisViews.Views;

namespace PcDmisViews.Behaviors
{
    public class ChangePageBehavior : Behavior<Window>
    {
        public static readonly DependencyProperty PageIndexProperty =
            DependencyProperty.Register("PageIndex", typeof(int), typeof(ChangePageBehavior),
                new PropertyMetadata(UpdatePage));

        public int PageIndex
        {
            get { return (int)GetValue(PageIndexProperty); }
            set { SetValue(PageIndexProperty, value); }
        }

        private static void UpdatePage(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            // Any new int value triggers a reload, but the value itself is not passed on, because
            // LoadOCRPage takes no arguments.
            if (i_E.NewValue is int && Owner is OCRAdvancedAnalyzerPreview)
            {
                ((OCRAdvancedAnalyzerPreview)Owner).LoadOCRPage();
            }
        }

        public static Window Owner { get; set; }

        #region Overrides of Behavior

        protected override void OnAttached()
        {
            base.OnAttached();

            Owner = AssociatedObject;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
        }

        #endregion
    }
}

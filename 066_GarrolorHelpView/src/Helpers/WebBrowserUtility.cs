/*
 * Attached property that lets a string be bound onto a WebBrowser. Whenever the value changes, the
 * callback turns the string into a Uri and assigns it as the browser's Source.
 */
using System.Windows;
using System.Windows.Controls;

namespace Garrolor.Help.View.Helpers
{
    public static class WebBrowserUtility
    {
        public static readonly DependencyProperty HtmlSourceProperty =
           DependencyProperty.RegisterAttached("HtmlSource", typeof(string), typeof(WebBrowserUtility), new UIPropertyMetadata(null, HtmlSourcePropertyChanged));

        public static string GetHtmlSource(DependencyObject obj)
        {
            return (string)obj.GetValue(HtmlSourceProperty);
        }

        public static void SetHtmlSource(DependencyObject obj, string value)
        {
            obj.SetValue(HtmlSourceProperty, value);
        }

        public static void HtmlSourcePropertyChanged(DependencyObject o, DependencyPropertyChangedEventArgs e)
        {
            var webBrowser = o as WebBrowser;
            var html = e.NewValue as string;
            // A null or empty string sets Source to null. Any other text must parse as an absolute
            // Uri.
            webBrowser.Source = !string.IsNullOrEmpty(html) ? new System.Uri(html) : null;
        }
    }
}

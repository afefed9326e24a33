/*
 * Shows a placeholder in a TextBox by writing the watermark string into its Text and swapping its
 * Foreground, so anything reading Text sees the watermark while it is showing. On attach it
 * records the box's current brush, shows the watermark if the box is empty, and hooks the focus
 * events. Focus clears the placeholder and restores the recorded brush. Losing focus with an empty
 * box puts the placeholder back. A change to WatermarkForeground is applied at once only while the
 * placeholder is visible.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using System.Windows.Media;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Behaviors
{
	public class TextBoxWatermarkBehavior : Behavior<TextBox>
	{
		#region Properties and Fields Methods

		/// <summary>
		/// True while Text holds the placeholder; only OnAttached, ShowWatermark and HideWatermark
		/// change it, and UpdateColor reads it.
		/// </summary>
		public bool IsWatermarkShowing { get; set; }

		public string WatermarkText
		{
			get => (string)GetValue(WatermarkTextProperty);
			set => SetValue(WatermarkTextProperty, value);
		}

		/// <summary>
		/// Brush captured in OnAttached and put back by HideWatermark.
		/// </summary>
		private SolidColorBrush DefaultForeground { get; set; }

		public Brush WatermarkForeground
		{
			get => (Brush)GetValue(WatermarkForegroundProperty);
			set => SetValue(WatermarkForegroundProperty, value);
		}

		#endregion Properties and Fields Methods

		#region Methods

		protected override void OnAttached()
		{
			// Must be read before ShowWatermark runs. Otherwise the watermark brush would be
			// recorded as the default and never replaced.
			DefaultForeground = (SolidColorBrush)AssociatedObject.Foreground;

			IsWatermarkShowing = false;
			if (AssociatedObject.Text == "")
			{
				ShowWatermark();
			}

			AssociatedObject.GotFocus += OnGotFocus;
			AssociatedObject.LostFocus += OnLostFocus;

			base.OnAttached();
		}

		protected override void OnDetaching()
		{
			AssociatedObject.GotFocus -= OnGotFocus;
			AssociatedObject.LostFocus -= OnLostFocus;

			base.OnDetaching();
		}

		/// <summary>
		/// Compares the text with WatermarkText instead of reading IsWatermarkShowing. Text the
		/// user typed that equals the placeholder is therefore also cleared on focus.
		/// </summary>
		private void OnGotFocus(object i_Sender, RoutedEventArgs i_E)
		{
			var textBox = i_Sender as TextBox;
			if (textBox.Text == WatermarkText)
			{
				HideWatermark();
			}
		}

		private void OnLostFocus(object i_Sender, RoutedEventArgs i_E)
		{
			var textBox = i_Sender as TextBox;
			if (textBox.Text == "")
			{
				ShowWatermark();
			}
		}

		private void ShowWatermark()
		{
			IsWatermarkShowing = true;
			AssociatedObject.Text = WatermarkText;
			AssociatedObject.Foreground = WatermarkForeground;
		}

		private void HideWatermark()
		{
			IsWatermarkShowing = false;
			AssociatedObject.Text = "";
			AssociatedObject.Foreground = DefaultForeground;
		}

		/// <summary>
		/// Change callback for WatermarkForeground. While the placeholder is hidden, the new brush
		/// is only stored and takes effect on the next ShowWatermark.
		/// </summary>
		private static void UpdateColor(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var twmb = d as TextBoxWatermarkBehavior;
			if (twmb.IsWatermarkShowing)
			{
				twmb.AssociatedObject.Foreground = twmb.WatermarkForeground;
			}
		}

		#endregion Methods

		#region Fields

		public static readonly DependencyProperty WatermarkTextProperty =
			DependencyProperty.Register("WatermarkText", typeof(string), typeof(TextBoxWatermarkBehavior), new UIPropertyMetadata());

		public static readonly DependencyProperty WatermarkForegroundProperty =
			DependencyProperty.Register("WatermarkForeground", typeof(Brush), typeof(TextBoxWatermarkBehavior), new UIPropertyMetadata(UpdateColor));

		#endregion Fields
	}
}

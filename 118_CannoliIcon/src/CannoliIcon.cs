using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Cannoli.Icon
{
	/// <summary>
	/// Represents a fully customizable icon <para/>
	/// <list type="bullet">
	/// <item>1. Primary color (<see cref="Color1Brush"/>)</item>
	/// <item>2. Secondary color (<see cref="Color2Brush"/>)</item>
	/// <item>3. Tertiary color (<see cref="Color3Brush"/>)</item>
	/// <item>4. Quaternary color (<see cref="Color4Brush"/>)</item>
	/// </list>
	/// <para/>
	/// Icons are surfaced in Cannoli as a ContentControl (custom control).
	/// </summary>
	public class CannoliIcon : ContentControl
	{
		/// <summary>
		/// Default is null, so any part of the template bound to an unset brush draws nothing until
		/// a brush is assigned.
		/// </summary>
		public static readonly DependencyProperty Color1BrushProperty =
			DependencyProperty.Register("Color1Brush", typeof(Brush), typeof(CannoliIcon), new UIPropertyMetadata(null));

		/// <summary>
		/// Groups the four brushes together in the designer property grid.
		/// </summary>
		[Category("Custom Colors")]
		public Brush Color1Brush
		{
			get { return (Brush)GetValue(Color1BrushProperty); }
			set { SetValue(Color1BrushProperty, value); }
		}

		public static readonly DependencyProperty Color2BrushProperty =
			DependencyProperty.Register("Color2Brush", typeof(Brush), typeof(CannoliIcon), new UIPropertyMetadata(null));

		[Category("Custom Colors")]
		public Brush Color2Brush
		{
			get { return (Brush)GetValue(Color2BrushProperty); }
			set { SetValue(Color2BrushProperty, value); }
		}

		public static readonly DependencyProperty Color3BrushProperty =
			DependencyProperty.Register("Color3Brush", typeof(Brush), typeof(CannoliIcon), new UIPropertyMetadata(null));

		[Category("Custom Colors")]
		public Brush Color3Brush
		{
			get { return (Brush)GetValue(Color3BrushProperty); }
			set { SetValue(Color3BrushProperty, value); }
		}

		public static readonly DependencyProperty Color4BrushProperty =
			DependencyProperty.Register("Color4Brush", typeof(Brush), typeof(CannoliIcon), new UIPropertyMetadata(null));

		[Category("Custom Colors")]
		public Brush Color4Brush
		{
			get { return (Brush)GetValue(Color4BrushProperty); }
			set { SetValue(Color4BrushProperty, value); }
		}

		/// <summary>
		/// Kept so XAML can create the icon and supply ContentTemplate itself.
		/// </summary>
		public CannoliIcon() : base()
			{ }

		/// <summary>
		/// Constructs the CannoliIcon.<para/>
		/// Takes in a resource key (e.g. "CannoliIconSet.Minimize")
		/// and sets <see cref="ContentControl.ContentTemplate"/> 
		/// to the resource with the same key.
		/// </summary>
		/// <param name="i_ResourceKey">Resource key that points to a valid DataTemplate resource</param>
		/// <param name="i_Parent">
		/// Parameter controls what XAML hierarchy element to use for resource retrieval.<para/>
		/// This parameter defaults to the main Cannoli application window when not assigned a value.</param>
		public CannoliIcon(string i_ResourceKey, FrameworkElement i_Parent = null) : this()
		{
			// Lookup walks up from i_Parent, so keys defined only in another window's resources
			// are not found. Without a parent this needs a running Application with MainWindow
			// already set, or root is null.
			FrameworkElement root = i_Parent ?? System.Windows.Application.Current.MainWindow;
			// FindResource throws if the key is missing from root and every ancestor and the
			// application resources; a resource of another type is cast with "as", so
			// ContentTemplate silently becomes null instead.
			ContentTemplate = root.FindResource(i_ResourceKey) as DataTemplate;
		}
	}
}

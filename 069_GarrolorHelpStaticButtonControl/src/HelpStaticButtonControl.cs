/*
 * Declares a WPF user control that stores six string settings for a help display: the name and
 * location of the library holding the popup control, plus a title, body, keyword and topic.
 * Nothing in this code reads the values, and the control has no behaviour of its own; it only
 * holds state for templates, bindings or other code to use.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace Garrolor.Help.StaticButtonControl
{
	/// <summary>
	/// WPF control whose help settings are all dependency properties, so each can be bound, styled
	/// or set from XAML and shows under "Garrolor Help" in the designer's property grid.
	/// </summary>
	public class HelpStaticButtonControl : UserControl
	{
		/// <summary>
		/// Registered under the wrapper's exact name, which XAML and bindings use, so renaming one
		/// without the other breaks them. The default is an empty string rather than null.
		/// </summary>
		public static readonly DependencyProperty HelpAssemblyNameProperty
			= DependencyProperty.Register("HelpAssemblyName", typeof(string), typeof(HelpStaticButtonControl), new UIPropertyMetadata(string.Empty));

		[Category("Garrolor Help")]
		[Description("HelpAssemblyName the name of the library containing the control")]
		public string HelpAssemblyName
		{
			// Wrappers only forward to GetValue and SetValue because WPF sets bound or styled
			// values through the property system without calling the wrapper, so logic added here
			// would be skipped then.
			get { return (string)GetValue(HelpAssemblyNameProperty); }
			set { SetValue(HelpAssemblyNameProperty, value); }
		}

		public static readonly DependencyProperty HelpAssemblyLocationProperty
			= DependencyProperty.Register("HelpAssemblyLocation", typeof(string), typeof(HelpStaticButtonControl), new UIPropertyMetadata(string.Empty));


		[Category("Garrolor Help")]
		[Description("HelpAssemblyLocation where the library containing the popup Control is located")]
		public string HelpAssemblyLocation
		{
			get { return (string)GetValue(HelpAssemblyLocationProperty); }
			set { SetValue(HelpAssemblyLocationProperty, value); }
		}

		/// <summary>
		/// Unlike the empty defaults of the library settings, Title starts with a nonempty
		/// placeholder.
		/// </summary>
		public static readonly DependencyProperty TitleProperty
			= DependencyProperty.Register("Title", typeof(string), typeof(HelpStaticButtonControl), new UIPropertyMetadata("Title"));

		[Category("Garrolor Help")]
		[Description("Title of the help")]
		public string Title
		{
			get { return (string)GetValue(TitleProperty); }
			set { SetValue(TitleProperty, value); }
		}

		/// <summary>
		/// Body likewise starts with a placeholder text instead of empty.
		/// </summary>
		public static readonly DependencyProperty BodyProperty
			= DependencyProperty.Register("Body", typeof(string), typeof(HelpStaticButtonControl), new UIPropertyMetadata("Body text"));

		[Category("Garrolor Help")]
		[Description("Body text of the help")]
		public string Body
		{
			get { return (string)GetValue(BodyProperty); }
			set { SetValue(BodyProperty, value); }
		}


		/// <summary>
		/// "" is the same value as string.Empty used above.
		/// </summary>
		public static readonly DependencyProperty KeywordProperty
			= DependencyProperty.Register("Keyword", typeof(string), typeof(HelpStaticButtonControl), new UIPropertyMetadata(""));

		[Category("Garrolor Help")]
		[Description("Keyword text of the help")]
		public string Keyword
		{
			get { return (string)GetValue(KeywordProperty); }
			set { SetValue(KeywordProperty, value); }
		}


		/// <summary>
		/// Topic defaults to empty, like Keyword.
		/// </summary>
		public static readonly DependencyProperty TopicProperty
			= DependencyProperty.Register("Topic", typeof(string), typeof(HelpStaticButtonControl), new UIPropertyMetadata(""));

		[Category("Garrolor Help")]
		[Description("Topic of the help")]
		public string Topic
		{
			get { return (string)GetValue(TopicProperty); }
			set { SetValue(TopicProperty, value); }
		}
	}
}

/*
 * Loads compiled markup into an already constructed element, and searches the visual tree for a
 * descendant of a given type. The loader reaches three non-public WPF members by reflection: one
 * finds the resource part, one supplies the application's pack base URI, and one parses the stream
 * into the element.
 */
using System;
using System.IO;
using System.IO.Packaging;
using System.Reflection;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows.Navigation;

namespace UserControls
{
	public static class Extension
	{
		public static void InitializeComponentEx(this FrameworkElement frameworkElement, string baseUri)
		{
			Uri resourceLocator = new Uri(baseUri, UriKind.Relative);
			PackagePart packagePart = (PackagePart)typeof(System.Windows.Application)
			.GetMethod("GetResourceOrContentPart", BindingFlags.NonPublic | BindingFlags.Static)
			.Invoke(null, new object[] { resourceLocator });

			Stream stream = packagePart.GetStream();
			Uri uri = new Uri(
			   (Uri)typeof(BaseUriHelper)
				   .GetProperty("PackAppBaseUri", BindingFlags.NonPublic | BindingFlags.Static)
				   .GetValue(null, null),
			   resourceLocator);

			// The base URI lets relative references inside the markup resolve against the
			// application's package.
			ParserContext pc = new ParserContext { BaseUri = uri };
			typeof(XamlReader)
				.GetMethod("LoadBaml", BindingFlags.NonPublic | BindingFlags.Static)
				.Invoke(null, new object[] { stream, pc, frameworkElement, true });
		}

		public static T GetChildOfType<T>(DependencyObject depObj) where T : DependencyObject
		{
			if (depObj == null) return null;

			for (int i = 0; i < VisualTreeHelper.GetChildrenCount(depObj); i++)
			{
				var child = VisualTreeHelper.GetChild(depObj, i);

				// Depth-first: a child that is not a T is searched fully before its next sibling,
				// and the first match wins.
				var result = (child as T) ?? GetChildOfType<T>(child);
				if (result != null) return result;
			}
			return null;
		}
	}
}

using System;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using Honeycomb.Sdk.v1_0.Adapter.Application;

namespace CyteTix.Extensions
{
  public static partial class ExtensionMethods
  {
    /// <summary>
    /// Load from the URI passed into the user control.
    /// </summary>
    /// <param name="i_UserControl">The user control that will be loaded.</param>
    /// <param name="i_BaseUri">Relative URI to the page.</param>
    public static void LoadViewFromUri(this UserControl i_UserControl, string i_BaseUri)
    {
      // Loads the compiled view through non-public WPF members found by reflection, so any missing
      // member throws at run time.
      var resourceLocater = new Uri(i_BaseUri, UriKind.Relative);

      // Find the assemblies backing Xaml and laod it.
      var packagePart = (System.IO.Packaging.PackagePart)typeof(Application).GetMethod("GetResourceOrContentPart", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { resourceLocater });

      // Throws when no resource part exists for the given relative URI.
      var stream = packagePart.GetStream();
      // Resolves the relative URI against the application pack base URI so that relative
      // references inside the view resolve.
      var uri = new Uri((Uri)typeof(System.Windows.Navigation.BaseUriHelper).GetProperty("PackAppBaseUri", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null, null), resourceLocater);

      var context = new ParserContext
      {
        BaseUri = uri,
      };

      // Load the user control into the object
      typeof(XamlReader).GetMethod("LoadBaml", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { stream, context, i_UserControl, true });
    }

    /// <summary>
    /// Load from the URI passed into the window.
    /// </summary>
    /// <param name="i_Window">The window that will be loaded.</param>
    /// <param name="i_BaseUri">Relative URI to the page.</param>
    public static void LoadViewFromUri(this Window i_Window, string i_BaseUri)
    {
      // Same steps as the UserControl overload, here applied to a Window.
      var resourceLocater = new Uri(i_BaseUri, UriKind.Relative);

      // Find the assemblies backing Xaml and laod it.
      var packagePart = (System.IO.Packaging.PackagePart)typeof(Application).GetMethod("GetResourceOrContentPart", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { resourceLocater });

      var stream = packagePart.GetStream();
      var uri = new Uri((Uri)typeof(System.Windows.Navigation.BaseUriHelper).GetProperty("PackAppBaseUri", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null, null), resourceLocater);

      var context = new ParserContext
      {
        BaseUri = uri,
      };

      // Load the window into the object
      typeof(XamlReader).GetMethod("LoadBaml", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { stream, context, i_Window, true });
    }
  }
}
